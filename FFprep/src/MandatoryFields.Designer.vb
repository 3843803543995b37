<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MandatoryFields
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.pnlMain = New System.Windows.Forms.Panel
        Me.pnlListBoxMover = New System.Windows.Forms.Panel
        Me.pnlTypes = New System.Windows.Forms.Panel
        Me.cbPwd = New System.Windows.Forms.CheckBox
        Me.cbPsm = New System.Windows.Forms.CheckBox
        Me.cbDft = New System.Windows.Forms.CheckBox
        Me.cbPar = New System.Windows.Forms.CheckBox
        Me.cbAsm = New System.Windows.Forms.CheckBox
        Me.cbUserFields = New System.Windows.Forms.CheckBox
        Me.pnlMain.SuspendLayout()
        Me.pnlTypes.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnOK
        '
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOK.Location = New System.Drawing.Point(384, 601)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(120, 23)
        Me.btnOK.TabIndex = 0
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(258, 601)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(120, 23)
        Me.btnCancel.TabIndex = 1
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'pnlMain
        '
        Me.pnlMain.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlMain.Controls.Add(Me.pnlListBoxMover)
        Me.pnlMain.Controls.Add(Me.pnlTypes)
        Me.pnlMain.Location = New System.Drawing.Point(12, 12)
        Me.pnlMain.Name = "pnlMain"
        Me.pnlMain.Size = New System.Drawing.Size(492, 583)
        Me.pnlMain.TabIndex = 2
        '
        'pnlListBoxMover
        '
        Me.pnlListBoxMover.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlListBoxMover.Location = New System.Drawing.Point(3, 3)
        Me.pnlListBoxMover.Name = "pnlListBoxMover"
        Me.pnlListBoxMover.Size = New System.Drawing.Size(486, 530)
        Me.pnlListBoxMover.TabIndex = 10
        '
        'pnlTypes
        '
        Me.pnlTypes.Controls.Add(Me.cbPwd)
        Me.pnlTypes.Controls.Add(Me.cbPsm)
        Me.pnlTypes.Controls.Add(Me.cbDft)
        Me.pnlTypes.Controls.Add(Me.cbPar)
        Me.pnlTypes.Controls.Add(Me.cbAsm)
        Me.pnlTypes.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlTypes.Location = New System.Drawing.Point(0, 539)
        Me.pnlTypes.Name = "pnlTypes"
        Me.pnlTypes.Size = New System.Drawing.Size(492, 44)
        Me.pnlTypes.TabIndex = 9
        '
        'cbPwd
        '
        Me.cbPwd.Location = New System.Drawing.Point(387, 10)
        Me.cbPwd.Name = "cbPwd"
        Me.cbPwd.Size = New System.Drawing.Size(100, 24)
        Me.cbPwd.TabIndex = 12
        Me.cbPwd.Text = "Weldment"
        Me.cbPwd.UseVisualStyleBackColor = True
        '
        'cbPsm
        '
        Me.cbPsm.Location = New System.Drawing.Point(291, 10)
        Me.cbPsm.Name = "cbPsm"
        Me.cbPsm.Size = New System.Drawing.Size(100, 24)
        Me.cbPsm.TabIndex = 11
        Me.cbPsm.Text = "Sheetmetal"
        Me.cbPsm.UseVisualStyleBackColor = True
        '
        'cbDft
        '
        Me.cbDft.Location = New System.Drawing.Point(195, 10)
        Me.cbDft.Name = "cbDft"
        Me.cbDft.Size = New System.Drawing.Size(100, 24)
        Me.cbDft.TabIndex = 10
        Me.cbDft.Text = "Draft"
        Me.cbDft.UseVisualStyleBackColor = True
        '
        'cbPar
        '
        Me.cbPar.Location = New System.Drawing.Point(99, 10)
        Me.cbPar.Name = "cbPar"
        Me.cbPar.Size = New System.Drawing.Size(100, 24)
        Me.cbPar.TabIndex = 9
        Me.cbPar.Text = "Part"
        Me.cbPar.UseVisualStyleBackColor = True
        '
        'cbAsm
        '
        Me.cbAsm.Location = New System.Drawing.Point(3, 10)
        Me.cbAsm.Name = "cbAsm"
        Me.cbAsm.Size = New System.Drawing.Size(100, 24)
        Me.cbAsm.TabIndex = 8
        Me.cbAsm.Text = "Assembly"
        Me.cbAsm.UseVisualStyleBackColor = True
        '
        'cbUserFields
        '
        Me.cbUserFields.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cbUserFields.Location = New System.Drawing.Point(15, 600)
        Me.cbUserFields.Name = "cbUserFields"
        Me.cbUserFields.Size = New System.Drawing.Size(237, 24)
        Me.cbUserFields.TabIndex = 9
        Me.cbUserFields.Text = "Zeige Benutzerfelder"
        Me.cbUserFields.UseVisualStyleBackColor = True
        '
        'MandatoryFields
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(516, 636)
        Me.Controls.Add(Me.pnlMain)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.cbUserFields)
        Me.Name = "MandatoryFields"
        Me.Text = "MandatoryFields"
        Me.pnlMain.ResumeLayout(False)
        Me.pnlTypes.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Private WithEvents btnOK As System.Windows.Forms.Button
    Private WithEvents btnCancel As System.Windows.Forms.Button
    Private WithEvents pnlMain As System.Windows.Forms.Panel
    Private WithEvents pnlTypes As System.Windows.Forms.Panel
    Private WithEvents cbPwd As System.Windows.Forms.CheckBox
    Private WithEvents cbPsm As System.Windows.Forms.CheckBox
    Private WithEvents cbDft As System.Windows.Forms.CheckBox
    Private WithEvents cbPar As System.Windows.Forms.CheckBox
    Private WithEvents cbAsm As System.Windows.Forms.CheckBox
    Private WithEvents pnlListBoxMover As System.Windows.Forms.Panel
    Private WithEvents cbUserFields As System.Windows.Forms.CheckBox
End Class
