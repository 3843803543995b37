<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CopyBomGui
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CopyBomGui))
        Me.dstPanel = New System.Windows.Forms.GroupBox()
        Me.CopyExternalFiles = New System.Windows.Forms.CheckBox()
        Me.gbVerzeichnisstruktur = New System.Windows.Forms.GroupBox()
        Me.lblBasePath = New System.Windows.Forms.Label()
        Me.SelectBasePath = New System.Windows.Forms.Button()
        Me.BasePath = New System.Windows.Forms.TextBox()
        Me.preserveDirectoryStructure = New System.Windows.Forms.CheckBox()
        Me.gbEinschraenkungen = New System.Windows.Forms.GroupBox()
        Me.ProjectRestrictToNewerRevisionExists = New System.Windows.Forms.CheckBox()
        Me.notSondertabelle3 = New System.Windows.Forms.CheckBox()
        Me.notSondertabelle2 = New System.Windows.Forms.CheckBox()
        Me.notSondertabelle1 = New System.Windows.Forms.CheckBox()
        Me.handleDrafts = New System.Windows.Forms.CheckBox()
        Me.lblProjectRestrictToPath = New System.Windows.Forms.Label()
        Me.ProjectRestrictToNotBaselined = New System.Windows.Forms.CheckBox()
        Me.ProjectRestrictToProject = New System.Windows.Forms.CheckBox()
        Me.BtnProjectRestrictToPath = New System.Windows.Forms.Button()
        Me.ProjectRestrictToPath = New System.Windows.Forms.TextBox()
        Me.keepProperties = New System.Windows.Forms.CheckBox()
        Me.lblDstPath = New System.Windows.Forms.Label()
        Me.lblDstProject = New System.Windows.Forms.Label()
        Me.dstProject = New System.Windows.Forms.TextBox()
        Me.selectDstPath = New System.Windows.Forms.Button()
        Me.dstPath = New System.Windows.Forms.TextBox()
        Me.btnFertig = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.progressPanel = New System.Windows.Forms.GroupBox()
        Me.ProgressInfo = New System.Windows.Forms.TextBox()
        Me.lblWarning = New System.Windows.Forms.Label()
        Me.ProjectRestrictToNoReleased = New System.Windows.Forms.CheckBox()
        Me.dstPanel.SuspendLayout()
        Me.gbVerzeichnisstruktur.SuspendLayout()
        Me.gbEinschraenkungen.SuspendLayout()
        Me.progressPanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'dstPanel
        '
        Me.dstPanel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dstPanel.Controls.Add(Me.CopyExternalFiles)
        Me.dstPanel.Controls.Add(Me.gbVerzeichnisstruktur)
        Me.dstPanel.Controls.Add(Me.gbEinschraenkungen)
        Me.dstPanel.Controls.Add(Me.keepProperties)
        Me.dstPanel.Controls.Add(Me.lblDstPath)
        Me.dstPanel.Controls.Add(Me.lblDstProject)
        Me.dstPanel.Controls.Add(Me.dstProject)
        Me.dstPanel.Controls.Add(Me.selectDstPath)
        Me.dstPanel.Controls.Add(Me.dstPath)
        Me.dstPanel.Location = New System.Drawing.Point(12, 12)
        Me.dstPanel.Name = "dstPanel"
        Me.dstPanel.Size = New System.Drawing.Size(1019, 545)
        Me.dstPanel.TabIndex = 0
        Me.dstPanel.TabStop = False
        Me.dstPanel.Text = "Destination"
        '
        'CopyExternalFiles
        '
        Me.CopyExternalFiles.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CopyExternalFiles.Location = New System.Drawing.Point(18, 520)
        Me.CopyExternalFiles.Name = "CopyExternalFiles"
        Me.CopyExternalFiles.Size = New System.Drawing.Size(989, 20)
        Me.CopyExternalFiles.TabIndex = 22
        Me.CopyExternalFiles.Text = "CopyExternalFiles"
        Me.CopyExternalFiles.UseVisualStyleBackColor = True
        '
        'gbVerzeichnisstruktur
        '
        Me.gbVerzeichnisstruktur.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gbVerzeichnisstruktur.Controls.Add(Me.lblBasePath)
        Me.gbVerzeichnisstruktur.Controls.Add(Me.SelectBasePath)
        Me.gbVerzeichnisstruktur.Controls.Add(Me.BasePath)
        Me.gbVerzeichnisstruktur.Controls.Add(Me.preserveDirectoryStructure)
        Me.gbVerzeichnisstruktur.Location = New System.Drawing.Point(9, 111)
        Me.gbVerzeichnisstruktur.Name = "gbVerzeichnisstruktur"
        Me.gbVerzeichnisstruktur.Size = New System.Drawing.Size(998, 95)
        Me.gbVerzeichnisstruktur.TabIndex = 4
        Me.gbVerzeichnisstruktur.TabStop = False
        Me.gbVerzeichnisstruktur.Text = "GroupBox1"
        '
        'lblBasePath
        '
        Me.lblBasePath.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblBasePath.Location = New System.Drawing.Point(9, 40)
        Me.lblBasePath.Name = "lblBasePath"
        Me.lblBasePath.Size = New System.Drawing.Size(980, 20)
        Me.lblBasePath.TabIndex = 24
        Me.lblBasePath.Text = "BasePath"
        Me.lblBasePath.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'SelectBasePath
        '
        Me.SelectBasePath.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SelectBasePath.Location = New System.Drawing.Point(914, 61)
        Me.SelectBasePath.Name = "SelectBasePath"
        Me.SelectBasePath.Size = New System.Drawing.Size(75, 23)
        Me.SelectBasePath.TabIndex = 23
        Me.SelectBasePath.Text = "selectBasePath"
        Me.SelectBasePath.UseVisualStyleBackColor = True
        '
        'BasePath
        '
        Me.BasePath.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BasePath.Location = New System.Drawing.Point(9, 63)
        Me.BasePath.Name = "BasePath"
        Me.BasePath.Size = New System.Drawing.Size(899, 20)
        Me.BasePath.TabIndex = 22
        '
        'preserveDirectoryStructure
        '
        Me.preserveDirectoryStructure.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.preserveDirectoryStructure.Location = New System.Drawing.Point(9, 17)
        Me.preserveDirectoryStructure.Name = "preserveDirectoryStructure"
        Me.preserveDirectoryStructure.Size = New System.Drawing.Size(986, 20)
        Me.preserveDirectoryStructure.TabIndex = 21
        Me.preserveDirectoryStructure.Text = "preserveDirectoryStructure"
        Me.preserveDirectoryStructure.UseVisualStyleBackColor = True
        '
        'gbEinschraenkungen
        '
        Me.gbEinschraenkungen.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gbEinschraenkungen.Controls.Add(Me.ProjectRestrictToNoReleased)
        Me.gbEinschraenkungen.Controls.Add(Me.ProjectRestrictToNewerRevisionExists)
        Me.gbEinschraenkungen.Controls.Add(Me.notSondertabelle3)
        Me.gbEinschraenkungen.Controls.Add(Me.notSondertabelle2)
        Me.gbEinschraenkungen.Controls.Add(Me.notSondertabelle1)
        Me.gbEinschraenkungen.Controls.Add(Me.handleDrafts)
        Me.gbEinschraenkungen.Controls.Add(Me.lblProjectRestrictToPath)
        Me.gbEinschraenkungen.Controls.Add(Me.ProjectRestrictToNotBaselined)
        Me.gbEinschraenkungen.Controls.Add(Me.ProjectRestrictToProject)
        Me.gbEinschraenkungen.Controls.Add(Me.BtnProjectRestrictToPath)
        Me.gbEinschraenkungen.Controls.Add(Me.ProjectRestrictToPath)
        Me.gbEinschraenkungen.Location = New System.Drawing.Point(9, 215)
        Me.gbEinschraenkungen.Name = "gbEinschraenkungen"
        Me.gbEinschraenkungen.Size = New System.Drawing.Size(998, 275)
        Me.gbEinschraenkungen.TabIndex = 21
        Me.gbEinschraenkungen.TabStop = False
        Me.gbEinschraenkungen.Text = "Einschraenkungen"
        '
        'ProjectRestrictToNewerRevisionExists
        '
        Me.ProjectRestrictToNewerRevisionExists.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ProjectRestrictToNewerRevisionExists.Location = New System.Drawing.Point(6, 13)
        Me.ProjectRestrictToNewerRevisionExists.Name = "ProjectRestrictToNewerRevisionExists"
        Me.ProjectRestrictToNewerRevisionExists.Size = New System.Drawing.Size(983, 20)
        Me.ProjectRestrictToNewerRevisionExists.TabIndex = 24
        Me.ProjectRestrictToNewerRevisionExists.Text = "onlyReviseIfNewerExists"
        Me.ProjectRestrictToNewerRevisionExists.UseVisualStyleBackColor = True
        '
        'notSondertabelle3
        '
        Me.notSondertabelle3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.notSondertabelle3.Location = New System.Drawing.Point(6, 199)
        Me.notSondertabelle3.Name = "notSondertabelle3"
        Me.notSondertabelle3.Size = New System.Drawing.Size(902, 20)
        Me.notSondertabelle3.TabIndex = 23
        Me.notSondertabelle3.Text = "notSondertabelle3"
        Me.notSondertabelle3.UseVisualStyleBackColor = True
        '
        'notSondertabelle2
        '
        Me.notSondertabelle2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.notSondertabelle2.Location = New System.Drawing.Point(6, 173)
        Me.notSondertabelle2.Name = "notSondertabelle2"
        Me.notSondertabelle2.Size = New System.Drawing.Size(902, 20)
        Me.notSondertabelle2.TabIndex = 22
        Me.notSondertabelle2.Text = "notSondertabelle2"
        Me.notSondertabelle2.UseVisualStyleBackColor = True
        '
        'notSondertabelle1
        '
        Me.notSondertabelle1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.notSondertabelle1.Location = New System.Drawing.Point(6, 147)
        Me.notSondertabelle1.Name = "notSondertabelle1"
        Me.notSondertabelle1.Size = New System.Drawing.Size(902, 20)
        Me.notSondertabelle1.TabIndex = 21
        Me.notSondertabelle1.Text = "notSondertabelle1"
        Me.notSondertabelle1.UseVisualStyleBackColor = True
        '
        'handleDrafts
        '
        Me.handleDrafts.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.handleDrafts.Appearance = System.Windows.Forms.Appearance.Button
        Me.handleDrafts.FlatAppearance.BorderSize = 0
        Me.handleDrafts.FlatAppearance.CheckedBackColor = System.Drawing.SystemColors.Control
        Me.handleDrafts.FlatAppearance.MouseDownBackColor = System.Drawing.SystemColors.Control
        Me.handleDrafts.FlatAppearance.MouseOverBackColor = System.Drawing.SystemColors.Control
        Me.handleDrafts.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.handleDrafts.Image = CType(resources.GetObject("handleDrafts.Image"), System.Drawing.Image)
        Me.handleDrafts.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.handleDrafts.Location = New System.Drawing.Point(1, 116)
        Me.handleDrafts.Name = "handleDrafts"
        Me.handleDrafts.Size = New System.Drawing.Size(902, 25)
        Me.handleDrafts.TabIndex = 20
        Me.handleDrafts.Text = "noDrafts"
        Me.handleDrafts.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.handleDrafts.ThreeState = True
        Me.handleDrafts.UseVisualStyleBackColor = True
        '
        'lblProjectRestrictToPath
        '
        Me.lblProjectRestrictToPath.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblProjectRestrictToPath.Location = New System.Drawing.Point(6, 220)
        Me.lblProjectRestrictToPath.Name = "lblProjectRestrictToPath"
        Me.lblProjectRestrictToPath.Size = New System.Drawing.Size(983, 20)
        Me.lblProjectRestrictToPath.TabIndex = 19
        Me.lblProjectRestrictToPath.Text = "OnlySubDirsOf"
        Me.lblProjectRestrictToPath.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'ProjectRestrictToNotBaselined
        '
        Me.ProjectRestrictToNotBaselined.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ProjectRestrictToNotBaselined.Location = New System.Drawing.Point(6, 91)
        Me.ProjectRestrictToNotBaselined.Name = "ProjectRestrictToNotBaselined"
        Me.ProjectRestrictToNotBaselined.Size = New System.Drawing.Size(986, 20)
        Me.ProjectRestrictToNotBaselined.TabIndex = 18
        Me.ProjectRestrictToNotBaselined.Text = "noBaselined"
        Me.ProjectRestrictToNotBaselined.UseVisualStyleBackColor = True
        '
        'ProjectRestrictToProject
        '
        Me.ProjectRestrictToProject.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ProjectRestrictToProject.Location = New System.Drawing.Point(6, 39)
        Me.ProjectRestrictToProject.Name = "ProjectRestrictToProject"
        Me.ProjectRestrictToProject.Size = New System.Drawing.Size(983, 20)
        Me.ProjectRestrictToProject.TabIndex = 15
        Me.ProjectRestrictToProject.Text = "onlyProjectFiles"
        Me.ProjectRestrictToProject.UseVisualStyleBackColor = True
        '
        'BtnProjectRestrictToPath
        '
        Me.BtnProjectRestrictToPath.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnProjectRestrictToPath.Location = New System.Drawing.Point(914, 243)
        Me.BtnProjectRestrictToPath.Name = "BtnProjectRestrictToPath"
        Me.BtnProjectRestrictToPath.Size = New System.Drawing.Size(75, 23)
        Me.BtnProjectRestrictToPath.TabIndex = 17
        Me.BtnProjectRestrictToPath.Text = "OnlySubDirsOf"
        Me.BtnProjectRestrictToPath.UseVisualStyleBackColor = True
        '
        'ProjectRestrictToPath
        '
        Me.ProjectRestrictToPath.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ProjectRestrictToPath.Location = New System.Drawing.Point(9, 245)
        Me.ProjectRestrictToPath.Name = "ProjectRestrictToPath"
        Me.ProjectRestrictToPath.Size = New System.Drawing.Size(899, 20)
        Me.ProjectRestrictToPath.TabIndex = 16
        '
        'keepProperties
        '
        Me.keepProperties.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.keepProperties.Location = New System.Drawing.Point(18, 494)
        Me.keepProperties.Name = "keepProperties"
        Me.keepProperties.Size = New System.Drawing.Size(989, 20)
        Me.keepProperties.TabIndex = 17
        Me.keepProperties.Text = "keepProperties"
        Me.keepProperties.UseVisualStyleBackColor = True
        '
        'lblDstPath
        '
        Me.lblDstPath.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblDstPath.Location = New System.Drawing.Point(6, 62)
        Me.lblDstPath.Name = "lblDstPath"
        Me.lblDstPath.Size = New System.Drawing.Size(1007, 20)
        Me.lblDstPath.TabIndex = 16
        Me.lblDstPath.Text = "DstPath"
        '
        'lblDstProject
        '
        Me.lblDstProject.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblDstProject.Location = New System.Drawing.Point(6, 16)
        Me.lblDstProject.Name = "lblDstProject"
        Me.lblDstProject.Size = New System.Drawing.Size(1007, 20)
        Me.lblDstProject.TabIndex = 15
        Me.lblDstProject.Text = "DstProject"
        Me.lblDstProject.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'dstProject
        '
        Me.dstProject.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dstProject.Location = New System.Drawing.Point(9, 39)
        Me.dstProject.Name = "dstProject"
        Me.dstProject.Size = New System.Drawing.Size(908, 20)
        Me.dstProject.TabIndex = 13
        '
        'selectDstPath
        '
        Me.selectDstPath.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.selectDstPath.Location = New System.Drawing.Point(923, 83)
        Me.selectDstPath.Name = "selectDstPath"
        Me.selectDstPath.Size = New System.Drawing.Size(75, 23)
        Me.selectDstPath.TabIndex = 12
        Me.selectDstPath.Text = "selectDstPath"
        Me.selectDstPath.UseVisualStyleBackColor = True
        '
        'dstPath
        '
        Me.dstPath.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dstPath.Location = New System.Drawing.Point(9, 85)
        Me.dstPath.Name = "dstPath"
        Me.dstPath.Size = New System.Drawing.Size(908, 20)
        Me.dstPath.TabIndex = 11
        '
        'btnFertig
        '
        Me.btnFertig.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnFertig.Location = New System.Drawing.Point(950, 753)
        Me.btnFertig.Name = "btnFertig"
        Me.btnFertig.Size = New System.Drawing.Size(75, 23)
        Me.btnFertig.TabIndex = 1
        Me.btnFertig.Text = "OK"
        Me.btnFertig.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(869, 753)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 2
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'progressPanel
        '
        Me.progressPanel.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.progressPanel.Controls.Add(Me.ProgressInfo)
        Me.progressPanel.Location = New System.Drawing.Point(12, 563)
        Me.progressPanel.Name = "progressPanel"
        Me.progressPanel.Size = New System.Drawing.Size(1019, 184)
        Me.progressPanel.TabIndex = 3
        Me.progressPanel.TabStop = False
        Me.progressPanel.Text = "progressPanel"
        '
        'ProgressInfo
        '
        Me.ProgressInfo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ProgressInfo.Location = New System.Drawing.Point(3, 16)
        Me.ProgressInfo.Multiline = True
        Me.ProgressInfo.Name = "ProgressInfo"
        Me.ProgressInfo.ReadOnly = True
        Me.ProgressInfo.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.ProgressInfo.Size = New System.Drawing.Size(1013, 165)
        Me.ProgressInfo.TabIndex = 0
        Me.ProgressInfo.TabStop = False
        '
        'lblWarning
        '
        Me.lblWarning.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblWarning.BackColor = System.Drawing.Color.OrangeRed
        Me.lblWarning.ForeColor = System.Drawing.SystemColors.InfoText
        Me.lblWarning.Location = New System.Drawing.Point(15, 754)
        Me.lblWarning.Name = "lblWarning"
        Me.lblWarning.Size = New System.Drawing.Size(848, 20)
        Me.lblWarning.TabIndex = 17
        Me.lblWarning.Text = "DstPath"
        Me.lblWarning.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ProjectRestrictToNoReleased
        '
        Me.ProjectRestrictToNoReleased.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ProjectRestrictToNoReleased.Location = New System.Drawing.Point(6, 65)
        Me.ProjectRestrictToNoReleased.Name = "ProjectRestrictToNoReleased"
        Me.ProjectRestrictToNoReleased.Size = New System.Drawing.Size(986, 20)
        Me.ProjectRestrictToNoReleased.TabIndex = 25
        Me.ProjectRestrictToNoReleased.Text = "noReleased"
        Me.ProjectRestrictToNoReleased.UseVisualStyleBackColor = True
        '
        'CopyBomGui
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1043, 781)
        Me.Controls.Add(Me.lblWarning)
        Me.Controls.Add(Me.dstPanel)
        Me.Controls.Add(Me.progressPanel)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnFertig)
        Me.Name = "CopyBomGui"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "CopyGui"
        Me.dstPanel.ResumeLayout(False)
        Me.dstPanel.PerformLayout()
        Me.gbVerzeichnisstruktur.ResumeLayout(False)
        Me.gbVerzeichnisstruktur.PerformLayout()
        Me.gbEinschraenkungen.ResumeLayout(False)
        Me.gbEinschraenkungen.PerformLayout()
        Me.progressPanel.ResumeLayout(False)
        Me.progressPanel.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Private WithEvents dstPanel As System.Windows.Forms.GroupBox
    Private WithEvents selectDstPath As System.Windows.Forms.Button
    Private WithEvents dstPath As System.Windows.Forms.TextBox
    Private WithEvents dstProject As System.Windows.Forms.TextBox
    Private WithEvents btnFertig As System.Windows.Forms.Button
    Private WithEvents btnCancel As System.Windows.Forms.Button
    Private WithEvents lblDstProject As System.Windows.Forms.Label
    Private WithEvents progressPanel As System.Windows.Forms.GroupBox
    Private WithEvents ProgressInfo As System.Windows.Forms.TextBox
    Private WithEvents keepProperties As System.Windows.Forms.CheckBox
    Private WithEvents lblDstPath As System.Windows.Forms.Label
    Friend WithEvents gbEinschraenkungen As System.Windows.Forms.GroupBox
    Private WithEvents ProjectRestrictToProject As System.Windows.Forms.CheckBox
    Private WithEvents lblProjectRestrictToPath As System.Windows.Forms.Label
    Private WithEvents ProjectRestrictToNotBaselined As System.Windows.Forms.CheckBox
    Private WithEvents BtnProjectRestrictToPath As System.Windows.Forms.Button
    Private WithEvents ProjectRestrictToPath As System.Windows.Forms.TextBox
    Private WithEvents lblBasePath As System.Windows.Forms.Label
    Private WithEvents SelectBasePath As System.Windows.Forms.Button
    Private WithEvents BasePath As System.Windows.Forms.TextBox
    Private WithEvents preserveDirectoryStructure As System.Windows.Forms.CheckBox
    Private WithEvents gbVerzeichnisstruktur As System.Windows.Forms.GroupBox
    Private WithEvents handleDrafts As System.Windows.Forms.CheckBox
    Private WithEvents notSondertabelle3 As System.Windows.Forms.CheckBox
    Private WithEvents notSondertabelle2 As System.Windows.Forms.CheckBox
    Private WithEvents notSondertabelle1 As System.Windows.Forms.CheckBox
    Private WithEvents lblWarning As System.Windows.Forms.Label
    Private WithEvents ProjectRestrictToNewerRevisionExists As System.Windows.Forms.CheckBox
    Private WithEvents CopyExternalFiles As System.Windows.Forms.CheckBox
    Private WithEvents ProjectRestrictToNoReleased As System.Windows.Forms.CheckBox
End Class
