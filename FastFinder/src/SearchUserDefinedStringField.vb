Option Strict On
Imports WeifenLuo.WinFormsUI.Docking
Imports FastFinderCommons
Partial Friend Class SearchUserDefinedStringField

    Friend Sub New(ByVal Filter As FilterTypes.FilterUserDefinedStringField, ByVal Removable As Boolean)
        MyBase.New(Filter, Removable)
        'This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Repeats the base constructor's setting after this class's own InitializeComponent.
        StringValue.doAutoComplete = False
    End Sub

End Class
