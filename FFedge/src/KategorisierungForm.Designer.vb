Partial Class KategorisierungForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents KennungView1 As FFedge.KennungView
    Friend WithEvents AspectPictureBox1 As FastFinderCommons.AspectPictureBox
    Protected WithEvents trvKat As System.Windows.Forms.TreeView
    Private WithEvents LabelHeader As System.Windows.Forms.Label
    Friend WithEvents ButtonCancel As System.Windows.Forms.Button
    Friend WithEvents ButtonOK As System.Windows.Forms.Button
    Private WithEvents TextBoxA As System.Windows.Forms.TextBox
    Private WithEvents Label1 As System.Windows.Forms.Label
    Private WithEvents Label2 As System.Windows.Forms.Label
    Private WithEvents Label3 As System.Windows.Forms.Label
    Private WithEvents Label4 As System.Windows.Forms.Label
    Private WithEvents Label5 As System.Windows.Forms.Label
    Private WithEvents TextBoxB As System.Windows.Forms.TextBox
    Private WithEvents TextBoxC As System.Windows.Forms.TextBox
    Private WithEvents TextBoxD As System.Windows.Forms.TextBox
    Private WithEvents TextBoxE As System.Windows.Forms.TextBox
    Private WithEvents Label6 As System.Windows.Forms.Label
    Private WithEvents Label7 As System.Windows.Forms.Label
    Private WithEvents HauptmerkmalA As FastFinderCommons.AutoCompleteCombobox
    Private WithEvents HauptmerkmalB As FastFinderCommons.AutoCompleteCombobox

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.KennungView1 = New KennungView
        Me.trvKat = New System.Windows.Forms.TreeView
        Me.LabelHeader = New System.Windows.Forms.Label
        Me.ButtonCancel = New System.Windows.Forms.Button
        Me.ButtonOK = New System.Windows.Forms.Button
        Me.TextBoxA = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.TextBoxB = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.TextBoxC = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.TextBoxD = New System.Windows.Forms.TextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.TextBoxE = New System.Windows.Forms.TextBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.HauptmerkmalA = New FastFinderCommons.AutoCompleteCombobox
        Me.HauptmerkmalB = New FastFinderCommons.AutoCompleteCombobox
        Me.SuspendLayout()
        '
        'KennungView1
        '
        Me.KennungView1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.KennungView1.Location = New System.Drawing.Point(8, 8)
        Me.KennungView1.Name = "KennungView1"
        Me.KennungView1.Size = New System.Drawing.Size(576, 44)
        Me.KennungView1.TabIndex = 0
        '
        'trvKat
        '
        Me.trvKat.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.trvKat.HideSelection = False
        Me.trvKat.Location = New System.Drawing.Point(8, 112)
        Me.trvKat.Name = "trvKat"
        Me.trvKat.Size = New System.Drawing.Size(354, 331)
        Me.trvKat.TabIndex = 100
        '
        'LabelHeader
        '
        Me.LabelHeader.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelHeader.Location = New System.Drawing.Point(8, 96)
        Me.LabelHeader.Name = "LabelHeader"
        Me.LabelHeader.Size = New System.Drawing.Size(354, 16)
        Me.LabelHeader.TabIndex = 101
        Me.LabelHeader.Text = "Label1"
        '
        'ButtonCancel
        '
        Me.ButtonCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.ButtonCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.ButtonCancel.Location = New System.Drawing.Point(506, 459)
        Me.ButtonCancel.Name = "ButtonCancel"
        Me.ButtonCancel.Size = New System.Drawing.Size(80, 23)
        Me.ButtonCancel.TabIndex = 103
        Me.ButtonCancel.Text = "Abbrechen"
        '
        'ButtonOK
        '
        Me.ButtonOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.ButtonOK.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.ButtonOK.Location = New System.Drawing.Point(418, 459)
        Me.ButtonOK.Name = "ButtonOK"
        Me.ButtonOK.Size = New System.Drawing.Size(80, 23)
        Me.ButtonOK.TabIndex = 102
        Me.ButtonOK.Text = "OK"
        '
        'TextBoxA
        '
        Me.TextBoxA.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBoxA.Location = New System.Drawing.Point(370, 112)
        Me.TextBoxA.Name = "TextBoxA"
        Me.TextBoxA.ReadOnly = True
        Me.TextBoxA.Size = New System.Drawing.Size(214, 20)
        Me.TextBoxA.TabIndex = 104
        Me.TextBoxA.Text = "TextBoxA"
        '
        'Label1
        '
        Me.Label1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label1.Location = New System.Drawing.Point(370, 96)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(100, 16)
        Me.Label1.TabIndex = 106
        Me.Label1.Text = "Kategorie A"
        '
        'Label2
        '
        Me.Label2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label2.Location = New System.Drawing.Point(370, 136)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(100, 16)
        Me.Label2.TabIndex = 108
        Me.Label2.Text = "Kategorie B"
        '
        'TextBoxB
        '
        Me.TextBoxB.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBoxB.Location = New System.Drawing.Point(370, 152)
        Me.TextBoxB.Name = "TextBoxB"
        Me.TextBoxB.ReadOnly = True
        Me.TextBoxB.Size = New System.Drawing.Size(214, 20)
        Me.TextBoxB.TabIndex = 107
        Me.TextBoxB.Text = "TextBox1"
        '
        'Label3
        '
        Me.Label3.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label3.Location = New System.Drawing.Point(370, 176)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(100, 16)
        Me.Label3.TabIndex = 110
        Me.Label3.Text = "Kategorie C"
        '
        'TextBoxC
        '
        Me.TextBoxC.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBoxC.Location = New System.Drawing.Point(370, 192)
        Me.TextBoxC.Name = "TextBoxC"
        Me.TextBoxC.ReadOnly = True
        Me.TextBoxC.Size = New System.Drawing.Size(214, 20)
        Me.TextBoxC.TabIndex = 109
        Me.TextBoxC.Text = "TextBox2"
        '
        'Label4
        '
        Me.Label4.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label4.Location = New System.Drawing.Point(370, 216)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(100, 16)
        Me.Label4.TabIndex = 112
        Me.Label4.Text = "Kategorie D"
        '
        'TextBoxD
        '
        Me.TextBoxD.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBoxD.Location = New System.Drawing.Point(370, 232)
        Me.TextBoxD.Name = "TextBoxD"
        Me.TextBoxD.ReadOnly = True
        Me.TextBoxD.Size = New System.Drawing.Size(214, 20)
        Me.TextBoxD.TabIndex = 111
        Me.TextBoxD.Text = "TextBox3"
        '
        'Label5
        '
        Me.Label5.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label5.Location = New System.Drawing.Point(370, 256)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(100, 16)
        Me.Label5.TabIndex = 114
        Me.Label5.Text = "Kategorie E"
        '
        'TextBoxE
        '
        Me.TextBoxE.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBoxE.Location = New System.Drawing.Point(370, 272)
        Me.TextBoxE.Name = "TextBoxE"
        Me.TextBoxE.ReadOnly = True
        Me.TextBoxE.Size = New System.Drawing.Size(214, 20)
        Me.TextBoxE.TabIndex = 113
        Me.TextBoxE.Text = "TextBox4"
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(304, 68)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(96, 16)
        Me.Label6.TabIndex = 118
        Me.Label6.Text = "Hauptmerkmal B:"
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(8, 68)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(96, 16)
        Me.Label7.TabIndex = 116
        Me.Label7.Text = "Hauptmerkmal A:"
        '
        'HauptmerkmalA
        '
        Me.HauptmerkmalA.CaseSensitive = True
        Me.HauptmerkmalA.Location = New System.Drawing.Point(104, 64)
        Me.HauptmerkmalA.Name = "HauptmerkmalA"
        Me.HauptmerkmalA.Size = New System.Drawing.Size(192, 21)
        Me.HauptmerkmalA.TabIndex = 119
        Me.HauptmerkmalA.Text = "AutoCompleteCombobox1"
        '
        'HauptmerkmalB
        '
        Me.HauptmerkmalB.CaseSensitive = True
        Me.HauptmerkmalB.Location = New System.Drawing.Point(392, 64)
        Me.HauptmerkmalB.Name = "HauptmerkmalB"
        Me.HauptmerkmalB.Size = New System.Drawing.Size(192, 21)
        Me.HauptmerkmalB.TabIndex = 120
        Me.HauptmerkmalB.Text = "AutoCompleteCombobox1"
        '
        'KategorisierungForm
        '
        Me.AcceptButton = Me.ButtonOK
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.ButtonCancel
        Me.ClientSize = New System.Drawing.Size(594, 487)
        Me.Controls.Add(Me.HauptmerkmalB)
        Me.Controls.Add(Me.HauptmerkmalA)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.TextBoxE)
        Me.Controls.Add(Me.TextBoxD)
        Me.Controls.Add(Me.TextBoxC)
        Me.Controls.Add(Me.TextBoxB)
        Me.Controls.Add(Me.TextBoxA)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.ButtonCancel)
        Me.Controls.Add(Me.ButtonOK)
        Me.Controls.Add(Me.LabelHeader)
        Me.Controls.Add(Me.trvKat)
        Me.Controls.Add(Me.KennungView1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "KategorisierungForm"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Kategorisierung"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
