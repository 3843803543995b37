Partial Class UsageFilter
    Inherits System.Windows.Forms.UserControl

    'UserControl überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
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

    Private WithEvents TreeView1 As System.Windows.Forms.TreeView
    Private WithEvents TopPanel As System.Windows.Forms.Panel
    Private WithEvents cbWithRevisions As System.Windows.Forms.CheckBox
    Private WithEvents gbAuswahl As System.Windows.Forms.GroupBox
    Private WithEvents CheckUp As System.Windows.Forms.CheckBox
    Private WithEvents CheckSubtree As System.Windows.Forms.CheckBox
    Private WithEvents withCheckBoxes As System.Windows.Forms.CheckBox
    Private WithEvents BtnErstellen As System.Windows.Forms.Button
    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.TreeView1 = New System.Windows.Forms.TreeView()
        Me.TopPanel = New System.Windows.Forms.Panel()
        Me.cbWithRevisions = New System.Windows.Forms.CheckBox()
        Me.BtnErstellen = New System.Windows.Forms.Button()
        Me.gbAuswahl = New System.Windows.Forms.GroupBox()
        Me.CheckUp = New System.Windows.Forms.CheckBox()
        Me.CheckSubtree = New System.Windows.Forms.CheckBox()
        Me.withCheckBoxes = New System.Windows.Forms.CheckBox()
        Me.TopPanel.SuspendLayout()
        Me.gbAuswahl.SuspendLayout()
        Me.SuspendLayout()
        '
        'TreeView1
        '
        Me.TreeView1.BackColor = System.Drawing.SystemColors.Control
        Me.TreeView1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TreeView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TreeView1.HideSelection = False
        Me.TreeView1.Location = New System.Drawing.Point(0, 109)
        Me.TreeView1.Name = "TreeView1"
        Me.TreeView1.Size = New System.Drawing.Size(220, 191)
        Me.TreeView1.Sorted = False
        Me.TreeView1.TabIndex = 0
        '
        'TopPanel
        '
        Me.TopPanel.Controls.Add(Me.cbWithRevisions)
        Me.TopPanel.Controls.Add(Me.BtnErstellen)
        Me.TopPanel.Dock = System.Windows.Forms.DockStyle.Top
        Me.TopPanel.Location = New System.Drawing.Point(0, 0)
        Me.TopPanel.Name = "TopPanel"
        Me.TopPanel.Size = New System.Drawing.Size(220, 27)
        Me.TopPanel.TabIndex = 2
        '
        'cbWithRevisions
        '
        Me.cbWithRevisions.AutoSize = True
        Me.cbWithRevisions.Location = New System.Drawing.Point(3, 4)
        Me.cbWithRevisions.Name = "cbWithRevisions"
        Me.cbWithRevisions.Size = New System.Drawing.Size(125, 17)
        Me.cbWithRevisions.TabIndex = 3
        Me.cbWithRevisions.Text = "Revisionen anzeigen"
        Me.cbWithRevisions.UseVisualStyleBackColor = True
        '
        'BtnErstellen
        '
        Me.BtnErstellen.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnErstellen.Location = New System.Drawing.Point(142, 0)
        Me.BtnErstellen.Name = "BtnErstellen"
        Me.BtnErstellen.Size = New System.Drawing.Size(75, 23)
        Me.BtnErstellen.TabIndex = 0
        Me.BtnErstellen.Text = "Erstellen"
        Me.BtnErstellen.UseVisualStyleBackColor = True
        '
        'gbAuswahl
        '
        Me.gbAuswahl.Controls.Add(Me.CheckUp)
        Me.gbAuswahl.Controls.Add(Me.CheckSubtree)
        Me.gbAuswahl.Controls.Add(Me.withCheckBoxes)
        Me.gbAuswahl.Dock = System.Windows.Forms.DockStyle.Top
        Me.gbAuswahl.Location = New System.Drawing.Point(0, 27)
        Me.gbAuswahl.Name = "gbAuswahl"
        Me.gbAuswahl.Size = New System.Drawing.Size(220, 82)
        Me.gbAuswahl.TabIndex = 5
        Me.gbAuswahl.TabStop = False
        '
        'CheckUp
        '
        Me.CheckUp.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CheckUp.Location = New System.Drawing.Point(6, 59)
        Me.CheckUp.Name = "CheckUp"
        Me.CheckUp.Size = New System.Drawing.Size(208, 17)
        Me.CheckUp.TabIndex = 9
        Me.CheckUp.Text = "nach oben ankreuzen"
        Me.CheckUp.UseVisualStyleBackColor = True
        '
        'CheckSubtree
        '
        Me.CheckSubtree.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CheckSubtree.Location = New System.Drawing.Point(6, 36)
        Me.CheckSubtree.Name = "CheckSubtree"
        Me.CheckSubtree.Size = New System.Drawing.Size(208, 17)
        Me.CheckSubtree.TabIndex = 8
        Me.CheckSubtree.Text = "Untergeordnete Elemente ankreuzen"
        Me.CheckSubtree.UseVisualStyleBackColor = True
        '
        'withCheckBoxes
        '
        Me.withCheckBoxes.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.withCheckBoxes.Location = New System.Drawing.Point(6, 13)
        Me.withCheckBoxes.Name = "withCheckBoxes"
        Me.withCheckBoxes.Size = New System.Drawing.Size(208, 17)
        Me.withCheckBoxes.TabIndex = 7
        Me.withCheckBoxes.Text = "mit Auswahlboxen"
        Me.withCheckBoxes.UseVisualStyleBackColor = True
        '
        'UsageFilter
        '
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.Controls.Add(Me.TreeView1)
        Me.Controls.Add(Me.gbAuswahl)
        Me.Controls.Add(Me.TopPanel)
        Me.Name = "UsageFilter"
        Me.Size = New System.Drawing.Size(220, 300)
        Me.TopPanel.ResumeLayout(False)
        Me.TopPanel.PerformLayout()
        Me.gbAuswahl.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class
