Imports FastFinderCommons

''' <summary>
''' Base of the search criteria controls: one filter, edited by the controls of the subclass. The
''' top line shows the field's name and, when the criterion may be removed, an "x" that raises
''' Remove; the subclasses place their inputs below it.
''' </summary>
Public Class SearchField
    Inherits System.Windows.Forms.UserControl

    Friend Event FilterChanged(ByVal Sender As SearchField)
    Friend Event Remove(ByVal Sender As SearchField)

    ''' <summary>The edited filter (a FilterTypes.Filter subclass); the subclasses write into it.</summary>
    Friend Filter As Object
    ''' <summary>The input that gets the focus back after a live search; Nothing when there is none.</summary>
    Friend EingabeFeld As Object

    Private WithEvents RemoveLabel As LinkLabel
    Private Caption As Label

    Friend Sub New()
        MyBase.New()
    End Sub

    Friend Sub New(ByVal Filter As FilterTypes.Filter, ByVal Removable As Boolean)
        MyBase.New()
        Me.Filter = Filter
        Caption = New Label With {.Location = New Point(0, 0), .Size = New Size(168, 16), .AutoEllipsis = True}
        If TypeOf Filter Is FilterTypes.FilterField Then Caption.Text = CType(Filter, FilterTypes.FilterField).FieldDescription Else Caption.Text = Filter.Description
        If Removable Then
            RemoveLabel = New LinkLabel With {.Text = "x", .Location = New Point(0, 0), .Size = New Size(12, 16)}
            Caption.Left = 12 : Caption.Width -= 12
            Controls.Add(RemoveLabel)
        End If
        Controls.Add(Caption)
    End Sub

    ''' <summary>The criterion as a filter of its own (a copy), or Nothing when it restricts nothing.</summary>
    Friend Overridable Function CompileFilter() As FilterTypes.Filter
        Return Nothing
    End Function

    ''' <summary>Empties the inputs.</summary>
    Friend Overridable Sub Clear()
    End Sub

    Protected Sub RaiseFilterChanged()
        RaiseEvent FilterChanged(Me)
    End Sub

    ''' <summary>
    ''' Puts Text first in the entries used before for this column (ConfigItem.History), which the
    ''' inputs offer in their lists.
    ''' </summary>
    Protected Sub SaveHistory(ByVal MappingName As String, ByVal Text As String)
        Dim h As Hashtable = CType(Main.Config.AsObject(Configuration.ConfigItem.History), Hashtable)
        Dim l As New List(Of String) From {Text}
        If h(MappingName) IsNot Nothing Then l.AddRange(CType(h(MappingName), String()).Where(Function(s) s <> Text))
        h(MappingName) = l.ToArray
        Main.Config.AsObject(Configuration.ConfigItem.History) = h
    End Sub

    Private Sub RemoveLabel_LinkClicked(ByVal sender As Object, ByVal e As LinkLabelLinkClickedEventArgs) Handles RemoveLabel.LinkClicked
        RaiseEvent Remove(Me)
    End Sub

End Class

''' <summary>The date criterion of the search panel.</summary>
Public Class SearchDateField
    Inherits SearchDate

    Friend Sub New(ByVal Filter As FilterTypes.FilterDateField, ByVal Removable As Boolean)
        MyBase.New(Filter, Removable)
    End Sub

    ''' <summary>Moves the focus into the field's inputs.</summary>
    Friend Sub setFocus()
        [Select]()
    End Sub
End Class
