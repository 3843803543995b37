<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AnwenderUndPrueferStatusPermissions
  Inherits System.Windows.Forms.UserControl

  'UserControl überschreibt den Löschvorgang, um Komponenten zu bereinigen.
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

  'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
  'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
  'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
  <System.Diagnostics.DebuggerStepThrough()> _
  Private Sub InitializeComponent()
    Me.RadioButton3 = New System.Windows.Forms.RadioButton
    Me.RadioButton2 = New System.Windows.Forms.RadioButton
    Me.StatusLabel2 = New FastFinderCommons.StatusLabel
    Me.RadioButton1 = New System.Windows.Forms.RadioButton
    Me.SuspendLayout()
    '
    'RadioButton3
    '
    Me.RadioButton3.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.RadioButton3.FlatStyle = System.Windows.Forms.FlatStyle.System
    Me.RadioButton3.Location = New System.Drawing.Point(232, 0)
    Me.RadioButton3.Name = "RadioButton3"
    Me.RadioButton3.Size = New System.Drawing.Size(16, 16)
    Me.RadioButton3.TabIndex = 16
    '
    'RadioButton2
    '
    Me.RadioButton2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.RadioButton2.FlatStyle = System.Windows.Forms.FlatStyle.System
    Me.RadioButton2.Location = New System.Drawing.Point(192, 0)
    Me.RadioButton2.Name = "RadioButton2"
    Me.RadioButton2.Size = New System.Drawing.Size(16, 16)
    Me.RadioButton2.TabIndex = 15
    '
    'StatusLabel2
    '
    Me.StatusLabel2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.StatusLabel2.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
    Me.StatusLabel2.ImageIndex = 0
    Me.StatusLabel2.Location = New System.Drawing.Point(0, 0)
    Me.StatusLabel2.Name = "StatusLabel2"
    Me.StatusLabel2.Size = New System.Drawing.Size(144, 16)
    Me.StatusLabel2.Status = 0
    Me.StatusLabel2.TabIndex = 13
    Me.StatusLabel2.Text = "       Verfügbar (0)"
    Me.StatusLabel2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
    Me.StatusLabel2.TextDistance = 7
    '
    'RadioButton1
    '
    Me.RadioButton1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.RadioButton1.FlatStyle = System.Windows.Forms.FlatStyle.System
    Me.RadioButton1.Location = New System.Drawing.Point(152, 0)
    Me.RadioButton1.Name = "RadioButton1"
    Me.RadioButton1.Size = New System.Drawing.Size(16, 16)
    Me.RadioButton1.TabIndex = 14
    '
    'AnwenderStatusPerm
    '
    Me.Controls.Add(Me.RadioButton3)
    Me.Controls.Add(Me.RadioButton2)
    Me.Controls.Add(Me.StatusLabel2)
    Me.Controls.Add(Me.RadioButton1)
    Me.Name = "AnwenderStatusPerm"
    Me.Size = New System.Drawing.Size(256, 16)
    Me.ResumeLayout(False)

  End Sub
  Protected WithEvents RadioButton3 As System.Windows.Forms.RadioButton
  Protected WithEvents RadioButton2 As System.Windows.Forms.RadioButton
  Friend WithEvents StatusLabel2 As FastFinderCommons.StatusLabel
  Protected WithEvents RadioButton1 As System.Windows.Forms.RadioButton

End Class
