Partial Class RevisionsView
    Inherits System.Windows.Forms.UserControl

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If components IsNot Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    Private WithEvents CtrlsPnl As System.Windows.Forms.GroupBox
    Private WithEvents ScrollPanel As System.Windows.Forms.Panel
    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.CtrlsPnl = New System.Windows.Forms.GroupBox
        Me.ScrollPanel = New System.Windows.Forms.Panel
        Me.CtrlsPnl.SuspendLayout()
        Me.SuspendLayout()
        '
        'CtrlsPnl
        '
        Me.CtrlsPnl.Controls.Add(Me.ScrollPanel)
        Me.CtrlsPnl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CtrlsPnl.Location = New System.Drawing.Point(0, 0)
        Me.CtrlsPnl.Name = "CtrlsPnl"
        Me.CtrlsPnl.Size = New System.Drawing.Size(312, 408)
        Me.CtrlsPnl.TabIndex = 1
        Me.CtrlsPnl.TabStop = False
        Me.CtrlsPnl.Text = "DokNum"
        '
        'ScrollPanel
        '
        Me.ScrollPanel.AutoScroll = True
        Me.ScrollPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ScrollPanel.Location = New System.Drawing.Point(3, 16)
        Me.ScrollPanel.Name = "ScrollPanel"
        Me.ScrollPanel.Size = New System.Drawing.Size(306, 389)
        Me.ScrollPanel.TabIndex = 0
        '
        'RevisionsView
        '
        Me.AutoScroll = True
        Me.BackColor = System.Drawing.SystemColors.Window
        Me.Controls.Add(Me.CtrlsPnl)
        Me.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Name = "RevisionsView"
        Me.Size = New System.Drawing.Size(312, 408)
        Me.CtrlsPnl.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
