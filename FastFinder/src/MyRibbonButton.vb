''' <summary>
''' Hides a ribbon button by swapping its image and small image for 1x1 bitmaps and clearing its
''' text, keeping the originals in fields. Showing it again restores them and disposes the
''' placeholders. Setting the value it already has returns at once, so the stored originals are not
''' overwritten by placeholders.
''' </summary>
Friend Class MyRibbonButton
	Inherits System.Windows.Forms.RibbonButton

	Public Sub New()
		MyBase.New()
	End Sub    ' New

	Private _visible As Boolean = True
	Private _image As Image = Nothing
	Private _smallImage As Image
	Private _text As String

	Friend Property Visible() As Boolean
		Set(ByVal value As Boolean)
			If value = _visible Then Return
			_visible = value
			If _visible Then
				Dim blankImage As Image = Me.Image
				Dim blankSmallImage As Image = Me.SmallImage
				Image = _image
				SmallImage = _smallImage
				Text = _text
				If blankImage IsNot Nothing Then blankImage.Dispose()
				If blankSmallImage IsNot Nothing Then blankSmallImage.Dispose()
			Else
				_image = Image
				Image = New Bitmap(1, 1)
				_smallImage = SmallImage
				SmallImage = New Bitmap(1, 1)
				_text = Text
				Text = ""
			End If
		End Set
		Get
			Return _visible
		End Get
	End Property    ' Visible
End Class
