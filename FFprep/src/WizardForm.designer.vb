<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class WizardForm
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    Private WithEvents Panel3 As System.Windows.Forms.Panel
    Protected WithEvents PanelPages As System.Windows.Forms.Panel
    Private WithEvents ButtonPrevious As System.Windows.Forms.Button
    Private WithEvents ButtonNext As System.Windows.Forms.Button
    Private WithEvents ButtonCancel As System.Windows.Forms.Button
    Protected WithEvents Panel5 As System.Windows.Forms.Panel
    Protected WithEvents PagesControl As System.Windows.Forms.TabControl
    Protected WithEvents PanelHeader As System.Windows.Forms.Panel
    Private WithEvents LabelToolTip As System.Windows.Forms.Label
    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Sie kann mit dem Windows Form-Designer verändert werden.  Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.PanelHeader = New System.Windows.Forms.Panel()
        Me.LabelToolTip = New System.Windows.Forms.Label()
        Me.PanelPages = New System.Windows.Forms.Panel()
        Me.PagesControl = New System.Windows.Forms.TabControl()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.ButtonCancel = New System.Windows.Forms.Button()
        Me.ButtonNext = New System.Windows.Forms.Button()
        Me.ButtonPrevious = New System.Windows.Forms.Button()
        Me.Panel5 = New System.Windows.Forms.Panel()
        Me.PanelHeader.SuspendLayout()
        Me.PanelPages.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.Panel5.SuspendLayout()
        Me.SuspendLayout()
        '
        'PanelHeader
        '
        Me.PanelHeader.BackColor = System.Drawing.SystemColors.Window
        Me.PanelHeader.Controls.Add(Me.LabelToolTip)
        Me.PanelHeader.Dock = System.Windows.Forms.DockStyle.Top
        Me.PanelHeader.ForeColor = System.Drawing.SystemColors.WindowText
        Me.PanelHeader.Location = New System.Drawing.Point(0, 0)
        Me.PanelHeader.Name = "PanelHeader"
        Me.PanelHeader.Size = New System.Drawing.Size(528, 60)
        Me.PanelHeader.TabIndex = 0
        '
        'LabelToolTip
        '
        Me.LabelToolTip.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelToolTip.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelToolTip.Location = New System.Drawing.Point(8, 8)
        Me.LabelToolTip.Name = "LabelToolTip"
        Me.LabelToolTip.Size = New System.Drawing.Size(448, 40)
        Me.LabelToolTip.TabIndex = 0
        Me.LabelToolTip.Text = "Label1"
        '
        'PanelPages
        '
        Me.PanelPages.Controls.Add(Me.PagesControl)
        Me.PanelPages.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelPages.Location = New System.Drawing.Point(0, 60)
        Me.PanelPages.Name = "PanelPages"
        Me.PanelPages.Size = New System.Drawing.Size(528, 272)
        Me.PanelPages.TabIndex = 1
        '
        'PagesControl
        '
        Me.PagesControl.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PagesControl.Location = New System.Drawing.Point(0, 0)
        Me.PagesControl.Name = "PagesControl"
        Me.PagesControl.SelectedIndex = 0
        Me.PagesControl.Size = New System.Drawing.Size(528, 272)
        Me.PagesControl.TabIndex = 0
        Me.PagesControl.TabStop = False
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.ButtonCancel)
        Me.Panel3.Controls.Add(Me.ButtonNext)
        Me.Panel3.Controls.Add(Me.ButtonPrevious)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel3.Location = New System.Drawing.Point(0, 332)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(528, 40)
        Me.Panel3.TabIndex = 2
        '
        'ButtonCancel
        '
        Me.ButtonCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.ButtonCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.ButtonCancel.Location = New System.Drawing.Point(448, 8)
        Me.ButtonCancel.Name = "ButtonCancel"
        Me.ButtonCancel.Size = New System.Drawing.Size(75, 23)
        Me.ButtonCancel.TabIndex = 2
        Me.ButtonCancel.Text = "Abbrechen"
        '
        'ButtonNext
        '
        Me.ButtonNext.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonNext.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.ButtonNext.Location = New System.Drawing.Point(344, 8)
        Me.ButtonNext.Name = "ButtonNext"
        Me.ButtonNext.Size = New System.Drawing.Size(75, 23)
        Me.ButtonNext.TabIndex = 1
        Me.ButtonNext.Text = "Weiter >"
        '
        'ButtonPrevious
        '
        Me.ButtonPrevious.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonPrevious.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.ButtonPrevious.Location = New System.Drawing.Point(264, 8)
        Me.ButtonPrevious.Name = "ButtonPrevious"
        Me.ButtonPrevious.Size = New System.Drawing.Size(75, 23)
        Me.ButtonPrevious.TabIndex = 0
        Me.ButtonPrevious.Text = "< Zurück"
        '
        'Panel5
        '
        Me.Panel5.Controls.Add(Me.PanelPages)
        Me.Panel5.Controls.Add(Me.PanelHeader)
        Me.Panel5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel5.Location = New System.Drawing.Point(0, 0)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(528, 332)
        Me.Panel5.TabIndex = 3
        '
        'WizardForm
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.ButtonCancel
        Me.ClientSize = New System.Drawing.Size(528, 372)
        Me.Controls.Add(Me.Panel5)
        Me.Controls.Add(Me.Panel3)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "WizardForm"
        Me.ShowInTaskbar = False
        Me.Text = "WizardForm"
        Me.PanelHeader.ResumeLayout(False)
        Me.PanelPages.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.Panel5.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
