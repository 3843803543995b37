''' <summary>Vergleicht zwei Zeilen des FFTable anhand der Revision. Numerische Revisionen werden nach
''' Zahlenwerten vereglichen, es sind aber auch Angaben wie "1.A.3" etc. zulässig </summary>
Class RevisionComparer : Implements IComparer

	''' <summary>Vergleicht zwei Revisionsangaben. Liegen beide numerische vor, so werden diese verglichen, sonst die Strings. 
	''' Das istg der zum Sortieren praktischste Algorithmus, er entspricht aber daher <em>nicht</em> der Beschreibung der Revisionsvergleichsregeln.</summary>
	Public Function Compare(ByVal RowX As Object, ByVal RowY As Object) As Integer Implements System.Collections.IComparer.Compare
		Dim RevX As String = RowX("RevBez")
		Dim RevY As String = RowY("RevBez")
		Dim Xi, Yi As Integer
		' Only when both revisions parse as integers are they compared by value, so "10" sorts
		' after "9". Otherwise both compare as text, where "10" precedes "9" and "1.A.3" is
		' allowed.
		If Integer.TryParse(RevX, Xi) And Integer.TryParse(RevY, Yi) Then
			Return Xi.CompareTo(Yi)
		End If
		Return RevX.CompareTo(RevY)
	End Function
End Class
