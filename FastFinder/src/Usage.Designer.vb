<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Usage
    Inherits WeifenLuo.WinFormsUI.Docking.DockContent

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
        Dim TreeNode2 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Knoten0")
        Me.TopPanel = New System.Windows.Forms.Panel
        Me.cbWithRevisions = New System.Windows.Forms.CheckBox
        Me.BtnErstellen = New System.Windows.Forms.Button
        Me.gbAuswahl = New System.Windows.Forms.GroupBox
        Me.CheckUp = New System.Windows.Forms.CheckBox
        Me.CheckSubtree = New System.Windows.Forms.CheckBox
        Me.withCheckBoxes = New System.Windows.Forms.CheckBox
        Me.TreeView1 = New System.Windows.Forms.TreeView
        Me.TopPanel.SuspendLayout()
        Me.gbAuswahl.SuspendLayout()
        Me.SuspendLayout()
        '
        'TopPanel
        '
        Me.TopPanel.Controls.Add(Me.cbWithRevisions)
        Me.TopPanel.Controls.Add(Me.BtnErstellen)
        Me.TopPanel.Dock = System.Windows.Forms.DockStyle.Top
        Me.TopPanel.Location = New System.Drawing.Point(0, 82)
        Me.TopPanel.Name = "TopPanel"
        Me.TopPanel.Size = New System.Drawing.Size(471, 27)
        Me.TopPanel.TabIndex = 8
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
        Me.BtnErstellen.Location = New System.Drawing.Point(393, 0)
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
        Me.gbAuswahl.Location = New System.Drawing.Point(0, 0)
        Me.gbAuswahl.Name = "gbAuswahl"
        Me.gbAuswahl.Size = New System.Drawing.Size(471, 82)
        Me.gbAuswahl.TabIndex = 9
        Me.gbAuswahl.TabStop = False
        '
        'CheckUp
        '
        Me.CheckUp.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CheckUp.Location = New System.Drawing.Point(6, 59)
        Me.CheckUp.Name = "CheckUp"
        Me.CheckUp.Size = New System.Drawing.Size(459, 17)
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
        Me.CheckSubtree.Size = New System.Drawing.Size(459, 17)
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
        Me.withCheckBoxes.Size = New System.Drawing.Size(459, 17)
        Me.withCheckBoxes.TabIndex = 7
        Me.withCheckBoxes.Text = "mit Auswahlboxen"
        Me.withCheckBoxes.UseVisualStyleBackColor = True
        '
        'TreeView1
        '
        Me.TreeView1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TreeView1.BackColor = System.Drawing.SystemColors.Control
        Me.TreeView1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TreeView1.HideSelection = False
        Me.TreeView1.Location = New System.Drawing.Point(0, 115)
        Me.TreeView1.Name = "TreeView1"
        TreeNode2.Name = "Knoten0"
        TreeNode2.Text = "Knoten0"
        Me.TreeView1.Nodes.AddRange(New System.Windows.Forms.TreeNode() {TreeNode2})
        Me.TreeView1.Size = New System.Drawing.Size(468, 413)
        Me.TreeView1.TabIndex = 10
        '
        'Usage
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(471, 528)
        Me.Controls.Add(Me.TopPanel)
        Me.Controls.Add(Me.gbAuswahl)
        Me.Controls.Add(Me.TreeView1)
        Me.Name = "Usage"
        Me.Text = "Usage"
        Me.TopPanel.ResumeLayout(False)
        Me.TopPanel.PerformLayout()
        Me.gbAuswahl.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Private WithEvents TopPanel As System.Windows.Forms.Panel
    Private WithEvents cbWithRevisions As System.Windows.Forms.CheckBox
    Private WithEvents BtnErstellen As System.Windows.Forms.Button
    Private WithEvents gbAuswahl As System.Windows.Forms.GroupBox
    Private WithEvents CheckUp As System.Windows.Forms.CheckBox
    Private WithEvents CheckSubtree As System.Windows.Forms.CheckBox
    Private WithEvents withCheckBoxes As System.Windows.Forms.CheckBox
    Private WithEvents TreeView1 As System.Windows.Forms.TreeView
End Class
