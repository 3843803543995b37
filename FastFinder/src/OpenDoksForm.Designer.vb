Partial Class OpenDoksForm
  Inherits System.Windows.Forms.Form

  'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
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

  Friend WithEvents Panel1 As System.Windows.Forms.Panel
  Friend WithEvents Panel2 As System.Windows.Forms.Panel
  Friend WithEvents Button1 As System.Windows.Forms.Button
  Friend WithEvents Button2 As System.Windows.Forms.Button
  Friend WithEvents ListView1 As System.Windows.Forms.ListView
  Private WithEvents ColumnName As System.Windows.Forms.ColumnHeader
  Private WithEvents ColumnUser As System.Windows.Forms.ColumnHeader
  Private WithEvents ColumnMachine As System.Windows.Forms.ColumnHeader
  Private WithEvents ColumnTimestamp As System.Windows.Forms.ColumnHeader
  Private WithEvents ColumnPath As System.Windows.Forms.ColumnHeader
  'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich
  'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
  'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
  <System.Diagnostics.DebuggerStepThrough()> _
  Private Sub InitializeComponent()
    Me.Panel1 = New System.Windows.Forms.Panel
    Me.ListView1 = New System.Windows.Forms.ListView
    Me.ColumnName = New System.Windows.Forms.ColumnHeader
    Me.ColumnMachine = New System.Windows.Forms.ColumnHeader
    Me.ColumnUser = New System.Windows.Forms.ColumnHeader
    Me.ColumnTimestamp = New System.Windows.Forms.ColumnHeader
    Me.ColumnPath = New System.Windows.Forms.ColumnHeader
    Me.Panel2 = New System.Windows.Forms.Panel
    Me.Button2 = New System.Windows.Forms.Button
    Me.Button1 = New System.Windows.Forms.Button
    Me.Panel1.SuspendLayout()
    Me.Panel2.SuspendLayout()
    Me.SuspendLayout()
    '
    'Panel1
    '
    Me.Panel1.Controls.Add(Me.ListView1)
    Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
    Me.Panel1.Location = New System.Drawing.Point(0, 0)
    Me.Panel1.Name = "Panel1"
    Me.Panel1.Padding = New System.Windows.Forms.Padding(8)
    Me.Panel1.Size = New System.Drawing.Size(528, 229)
    Me.Panel1.TabIndex = 0
    '
    'ListView1
    '
    Me.ListView1.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnName, Me.ColumnMachine, Me.ColumnUser, Me.ColumnTimestamp, Me.ColumnPath})
    Me.ListView1.Dock = System.Windows.Forms.DockStyle.Fill
    Me.ListView1.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
    Me.ListView1.HideSelection = False
    Me.ListView1.Location = New System.Drawing.Point(8, 8)
    Me.ListView1.MultiSelect = False
    Me.ListView1.Name = "ListView1"
    Me.ListView1.Size = New System.Drawing.Size(512, 213)
    Me.ListView1.TabIndex = 0
    Me.ListView1.UseCompatibleStateImageBehavior = False
    Me.ListView1.View = System.Windows.Forms.View.Details
    '
    'ColumnName
    '
    Me.ColumnName.Text = "Name"
    '
    'ColumnMachine
    '
    Me.ColumnMachine.Text = "Rechner"
    '
    'ColumnUser
    '
    Me.ColumnUser.Text = "Benutzer"
    '
    'ColumnTimestamp
    '
    Me.ColumnTimestamp.Text = "Zeitangabe"
    '
    'ColumnPath
    '
    Me.ColumnPath.Text = "Pfad- und Dateiname"
    '
    'Panel2
    '
    Me.Panel2.Controls.Add(Me.Button2)
    Me.Panel2.Controls.Add(Me.Button1)
    Me.Panel2.Dock = System.Windows.Forms.DockStyle.Bottom
    Me.Panel2.Location = New System.Drawing.Point(0, 229)
    Me.Panel2.Name = "Panel2"
    Me.Panel2.Size = New System.Drawing.Size(528, 32)
    Me.Panel2.TabIndex = 1
    '
    'Button2
    '
    Me.Button2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.Button2.DialogResult = System.Windows.Forms.DialogResult.Cancel
    Me.Button2.Location = New System.Drawing.Point(432, 0)
    Me.Button2.Name = "Button2"
    Me.Button2.Size = New System.Drawing.Size(88, 23)
    Me.Button2.TabIndex = 1
    '
    'Button1
    '
    Me.Button1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.Button1.Enabled = False
    Me.Button1.Location = New System.Drawing.Point(336, 0)
    Me.Button1.Name = "Button1"
    Me.Button1.Size = New System.Drawing.Size(88, 23)
    Me.Button1.TabIndex = 0
    '
    'OpenDoksForm
    '
    Me.AcceptButton = Me.Button1
    Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
    Me.CancelButton = Me.Button2
    Me.ClientSize = New System.Drawing.Size(528, 261)
    Me.Controls.Add(Me.Panel1)
    Me.Controls.Add(Me.Panel2)
    Me.MaximizeBox = False
    Me.MinimizeBox = False
    Me.Name = "OpenDoksForm"
    Me.ShowInTaskbar = False
    Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
    Me.Panel1.ResumeLayout(False)
    Me.Panel2.ResumeLayout(False)
    Me.ResumeLayout(False)

  End Sub
End Class
