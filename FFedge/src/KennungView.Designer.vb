Partial Class KennungView
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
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

    Protected WithEvents TextBoxDokuBez As System.Windows.Forms.TextBox
    Protected WithEvents TextBoxArtikelNr As System.Windows.Forms.TextBox
    Protected WithEvents TextBoxRevBez As System.Windows.Forms.TextBox
    Protected WithEvents TextBoxDateiname As System.Windows.Forms.TextBox
    Protected WithEvents ToolTip As System.Windows.Forms.ToolTip
    Protected WithEvents LabelDokuBez As System.Windows.Forms.Label
    Protected WithEvents LabelArtikelNr As System.Windows.Forms.Label
    Protected WithEvents LabelRevision As System.Windows.Forms.Label
    Protected WithEvents LabelStatus As FastFinderCommons.StatusLabel
    Protected WithEvents LabelDateiname As System.Windows.Forms.Label

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.LabelDokuBez = New System.Windows.Forms.Label
        Me.TextBoxDokuBez = New System.Windows.Forms.TextBox
        Me.TextBoxArtikelNr = New System.Windows.Forms.TextBox
        Me.LabelArtikelNr = New System.Windows.Forms.Label
        Me.TextBoxRevBez = New System.Windows.Forms.TextBox
        Me.LabelRevision = New System.Windows.Forms.Label
        Me.LabelStatus = New FastFinderCommons.StatusLabel
        Me.TextBoxDateiname = New System.Windows.Forms.TextBox
        Me.LabelDateiname = New System.Windows.Forms.Label
        Me.ToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.SuspendLayout()
        '
        'LabelDokuBez
        '
        Me.LabelDokuBez.Location = New System.Drawing.Point(0, 0)
        Me.LabelDokuBez.Name = "LabelDokuBez"
        Me.LabelDokuBez.Size = New System.Drawing.Size(100, 20)
        Me.LabelDokuBez.TabIndex = 0
        Me.LabelDokuBez.Text = "Doku-Name:"
        Me.LabelDokuBez.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TextBoxDokuBez
        '
        Me.TextBoxDokuBez.Location = New System.Drawing.Point(106, 0)
        Me.TextBoxDokuBez.Name = "TextBoxDokuBez"
        Me.TextBoxDokuBez.ReadOnly = True
        Me.TextBoxDokuBez.Size = New System.Drawing.Size(168, 20)
        Me.TextBoxDokuBez.TabIndex = 1
        Me.TextBoxDokuBez.TabStop = False
        '
        'TextBoxArtikelNr
        '
        Me.TextBoxArtikelNr.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBoxArtikelNr.Location = New System.Drawing.Point(370, 0)
        Me.TextBoxArtikelNr.Name = "TextBoxArtikelNr"
        Me.TextBoxArtikelNr.ReadOnly = True
        Me.TextBoxArtikelNr.Size = New System.Drawing.Size(170, 20)
        Me.TextBoxArtikelNr.TabIndex = 3
        Me.TextBoxArtikelNr.TabStop = False
        '
        'LabelArtikelNr
        '
        Me.LabelArtikelNr.Location = New System.Drawing.Point(264, 0)
        Me.LabelArtikelNr.Name = "LabelArtikelNr"
        Me.LabelArtikelNr.Size = New System.Drawing.Size(100, 20)
        Me.LabelArtikelNr.TabIndex = 2
        Me.LabelArtikelNr.Text = "Artikel-Nr.:"
        Me.LabelArtikelNr.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TextBoxRevBez
        '
        Me.TextBoxRevBez.Location = New System.Drawing.Point(106, 24)
        Me.TextBoxRevBez.Name = "TextBoxRevBez"
        Me.TextBoxRevBez.ReadOnly = True
        Me.TextBoxRevBez.Size = New System.Drawing.Size(40, 20)
        Me.TextBoxRevBez.TabIndex = 5
        Me.TextBoxRevBez.TabStop = False
        '
        'LabelRevision
        '
        Me.LabelRevision.Location = New System.Drawing.Point(0, 24)
        Me.LabelRevision.Name = "LabelRevision"
        Me.LabelRevision.Size = New System.Drawing.Size(100, 20)
        Me.LabelRevision.TabIndex = 4
        Me.LabelRevision.Text = "Revision:"
        Me.LabelRevision.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LabelStatus
        '
        Me.LabelStatus.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LabelStatus.ImageIndex = 0
        Me.LabelStatus.Location = New System.Drawing.Point(154, 24)
        Me.LabelStatus.Name = "LabelStatus"
        Me.LabelStatus.Size = New System.Drawing.Size(96, 20)
        Me.LabelStatus.Status = 0
        Me.LabelStatus.TabIndex = 6
        Me.LabelStatus.Text = "       Status 0"
        Me.LabelStatus.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LabelStatus.TextDistance = 7
        Me.LabelStatus.UseDescription = True
        '
        'TextBoxDateiname
        '
        Me.TextBoxDateiname.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBoxDateiname.Location = New System.Drawing.Point(370, 24)
        Me.TextBoxDateiname.Name = "TextBoxDateiname"
        Me.TextBoxDateiname.ReadOnly = True
        Me.TextBoxDateiname.Size = New System.Drawing.Size(170, 20)
        Me.TextBoxDateiname.TabIndex = 8
        Me.TextBoxDateiname.TabStop = False
        '
        'LabelDateiname
        '
        Me.LabelDateiname.Location = New System.Drawing.Point(264, 24)
        Me.LabelDateiname.Name = "LabelDateiname"
        Me.LabelDateiname.Size = New System.Drawing.Size(100, 20)
        Me.LabelDateiname.TabIndex = 7
        Me.LabelDateiname.Text = "Dateiname:"
        Me.LabelDateiname.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'KennungView
        '
        Me.Controls.Add(Me.TextBoxDateiname)
        Me.Controls.Add(Me.LabelDateiname)
        Me.Controls.Add(Me.LabelStatus)
        Me.Controls.Add(Me.TextBoxRevBez)
        Me.Controls.Add(Me.LabelRevision)
        Me.Controls.Add(Me.TextBoxArtikelNr)
        Me.Controls.Add(Me.LabelArtikelNr)
        Me.Controls.Add(Me.TextBoxDokuBez)
        Me.Controls.Add(Me.LabelDokuBez)
        Me.Name = "KennungView"
        Me.Size = New System.Drawing.Size(543, 44)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
