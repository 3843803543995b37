''' <summary>Error dialog: the message and, below it, the details of the exception.</summary>
Public Class ExceptionBoxForm
    Inherits Form

    Public Sub New(ByVal Message As String, ByVal ex As Exception)
        Text = "Fehler"
        StartPosition = FormStartPosition.CenterScreen
        Size = New Size(560, 340)
        MinimizeBox = False
        ShowInTaskbar = False
        Dim lbl As New Label With {.Text = Message, .Dock = DockStyle.Top, .Height = 48, .Padding = New Padding(6)}
        Dim details As New TextBox With {.Multiline = True, .ReadOnly = True, .ScrollBars = ScrollBars.Both, .WordWrap = False, .Dock = DockStyle.Fill,
                                         .Text = If(ex Is Nothing, "", ex.ToString)}
        Dim ok As New Button With {.Text = "OK", .DialogResult = DialogResult.OK, .Dock = DockStyle.Right, .Width = 90}
        Dim bottom As New Panel With {.Dock = DockStyle.Bottom, .Height = 32, .Padding = New Padding(4)}
        bottom.Controls.Add(ok)
        ' details is added first so it is docked last. The label (Top) and the button panel
        ' (Bottom) claim their edges first, and the text box fills whatever space is left between
        ' them.
        Controls.Add(details)
        Controls.Add(bottom)
        Controls.Add(lbl)
        ' Enter closes the dialog with OK.
        AcceptButton = ok
    End Sub

    ''' <summary>Logs the error and shows it; ex may be Nothing.</summary>
    Public Shared Sub ExceptionBox(ByVal Message As String, ByVal ex As Exception)
        ' The error is logged before the dialog opens, so it is recorded even if the user never
        ' reads it. The message and the exception text are joined with one space; with no
        ' exception only the message is logged.
        Configuration.Err(Message & If(ex Is Nothing, "", " " & ex.ToString))
        Using f As New ExceptionBoxForm(Message, ex)
            f.ShowDialog()
        End Using
    End Sub

    Public Shared Sub Display(ByVal Message As String, ByVal ex As Exception)
        ExceptionBox(Message, ex)
    End Sub
End Class

''' <summary>
''' Small modal input dialogs. They return Nothing when cancelled; with AllowCancel False they
''' offer no Cancel and closing the window returns the given value.
''' </summary>
Public NotInheritable Class InputBox
    Private Sub New()
    End Sub

    ''' <summary>
    ''' Without a translation object the given text is used unchanged, so every dialog also works
    ''' untranslated.
    ''' </summary>
    Private Shared Function Late(ByVal trans As Configuration.TranslationClass, ByVal ID As Integer, ByVal Text As String) As String
        Return If(trans Is Nothing, Text, trans.Late(ID, Text))
    End Function

    ''' <summary>A dialog with Prompt above the input control and OK (and Cancel) below.</summary>
    Private Shared Function Ask(ByVal trans As Configuration.TranslationClass, ByVal Prompt As String, ByVal AllowCancel As Boolean, ByVal Title As String, ByVal Input As Control) As Boolean
        ' With AllowCancel False the window gets no control box, so there is no close button. This
        ' goes together with the hidden Cancel button and the missing CancelButton.
        Using f As New Form With {.Text = If(Title, ""), .FormBorderStyle = FormBorderStyle.FixedDialog, .MinimizeBox = False, .MaximizeBox = False,
                                  .StartPosition = FormStartPosition.CenterScreen, .ShowInTaskbar = False, .ClientSize = New Size(400, 120), .ControlBox = AllowCancel}
            Dim lbl As New Label With {.Text = If(Prompt, ""), .Location = New Point(8, 8), .AutoSize = True, .MaximumSize = New Size(384, 0)}
            f.Controls.Add(lbl)
            ' The layout is run first so the auto-sized label has its final height, wrapped at 384
            ' pixels, before lbl.Bottom is used to place the input.
            f.PerformLayout()
            ' The input goes 8 pixels below the label, 384 pixels wide, and keeps its own height.
            Input.SetBounds(8, lbl.Bottom + 8, 384, Input.Height)
            f.Controls.Add(Input)
            Dim ok As New Button With {.Text = Late(trans, 193, "OK"), .DialogResult = DialogResult.OK, .Location = New Point(226, Input.Bottom + 12), .Width = 80}
            Dim cancel As New Button With {.Text = Late(trans, 192, "Abbrechen"), .DialogResult = DialogResult.Cancel, .Location = New Point(312, Input.Bottom + 12), .Width = 80, .Visible = AllowCancel}
            f.Controls.Add(ok) : f.Controls.Add(cancel)
            f.AcceptButton = ok
            If AllowCancel Then f.CancelButton = cancel
            ' The client height is fitted to the buttons, so a long prompt makes the dialog
            ' taller.
            f.ClientSize = New Size(400, ok.Bottom + 8)
            ' Without Cancel this is True however the dialog ends. The callers then read the
            ' control's current value, so the default or first item comes back rather than
            ' Nothing.
            Return f.ShowDialog() = DialogResult.OK OrElse Not AllowCancel
        End Using
    End Function

    Public Shared Function EingabeText(ByVal trans As Configuration.TranslationClass, ByVal Prompt As String, ByVal AllowCancel As Boolean, ByVal Title As String, ByVal [Default] As String) As String
        Dim t As New TextBox With {.Text = If([Default], "")}
        If Not Ask(trans, Prompt, AllowCancel, Title, t) Then Return Nothing
        Return t.Text
    End Function

    ''' <summary>Choice from Items; Style DropDown also lets the user type a value.</summary>
    Public Shared Function AuswahlListe(ByVal trans As Configuration.TranslationClass, ByVal Prompt As String, ByVal AllowCancel As Boolean, ByVal Items As IEnumerable(Of String), ByVal Style As ComboBoxStyle, Optional ByVal Title As String = "", Optional ByVal [Default] As String = Nothing) As String
        Dim c As New ComboBox With {.DropDownStyle = Style}
        For Each s As String In Items
            c.Items.Add(s)
        Next
        ' The default is selected only when it is one of the items; otherwise the first item is
        ' selected, and with no items nothing is selected.
        If [Default] IsNot Nothing AndAlso c.Items.Contains([Default]) Then c.SelectedItem = [Default] Else If c.Items.Count > 0 Then c.SelectedIndex = 0
        If Not Ask(trans, Prompt, AllowCancel, Title, c) Then Return Nothing
        ' A DropDownList can only hold an item, so SelectedItem is read; it is Nothing when the
        ' list is empty. The other styles return the typed text.
        If Style = ComboBoxStyle.DropDownList Then Return CStr(c.SelectedItem)
        Return c.Text
    End Function

    ''' <summary>
    ''' File dialog. Prompt may name the start folder; DefaultFile is a file or a pattern such as
    ''' "C:\x\*.tpl" (folder and filter of the dialog). The file need not exist.
    ''' </summary>
    Public Shared Function InputFileName(ByVal trans As Configuration.TranslationClass, ByVal Prompt As String, ByVal AllowCancel As Boolean, ByVal Title As String, ByVal DefaultFile As String) As String
        Using d As New OpenFileDialog With {.Title = If(Title, ""), .CheckFileExists = False, .Multiselect = False}
            ' Prompt counts as the start folder only when it names an existing directory. A folder
            ' taken from DefaultFile below takes its place.
            If Not String.IsNullOrEmpty(Prompt) AndAlso IO.Directory.Exists(Prompt) Then d.InitialDirectory = Prompt
            If Not String.IsNullOrEmpty(DefaultFile) Then
                Dim dir As String = IO.Path.GetDirectoryName(DefaultFile), name As String = IO.Path.GetFileName(DefaultFile)
                If Not String.IsNullOrEmpty(dir) AndAlso IO.Directory.Exists(dir) Then d.InitialDirectory = dir
                ' A pattern becomes the filter, offered first and followed by all files. For
                ' example, "C:\x\*.tpl" gives the start folder "C:\x" and the filter
                ' "*.tpl|*.tpl|*.*|*.*". A plain name is preset as the file name instead.
                If name.Contains("*") Then
                    d.Filter = name & "|" & name & "|*.*|*.*"
                Else
                    d.FileName = name
                End If
            End If
            If d.ShowDialog() = DialogResult.OK Then Return d.FileName
            ' On cancel, DefaultFile comes back unchanged when Cancel is not allowed, even when it
            ' is a pattern.
            Return If(AllowCancel, Nothing, DefaultFile)
        End Using
    End Function

    Public Shared Function InputPath(ByVal trans As Configuration.TranslationClass, ByVal Prompt As String, ByVal AllowCancel As Boolean, ByVal Title As String, ByVal [Default] As String) As String
        ' The dialog's description is Prompt, or Title when Prompt is Nothing.
        Using d As New FolderBrowserDialog With {.Description = If(Prompt, Title), .SelectedPath = If([Default], "")}
            If d.ShowDialog() = DialogResult.OK Then Return d.SelectedPath
            ' On cancel the given default comes back unchanged when Cancel is not allowed.
            Return If(AllowCancel, Nothing, [Default])
        End Using
    End Function
End Class
