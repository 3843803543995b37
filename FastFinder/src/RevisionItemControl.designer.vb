Partial Class RevisionItemControl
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

    Private WithEvents Panel1 As System.Windows.Forms.Panel
    Private WithEvents Panel2 As System.Windows.Forms.Panel
    Private WithEvents lblTitle As System.Windows.Forms.Label
    Private WithEvents PanelStatus As System.Windows.Forms.Panel
    Private WithEvents Status As FastFinderCommons.StatusLabel
    Private WithEvents lblStatus As System.Windows.Forms.Label
    Private WithEvents PanelErstellt As System.Windows.Forms.Panel
    Private WithEvents Erstellt As System.Windows.Forms.Label
    Private WithEvents lblErstellt As System.Windows.Forms.Label
    Private WithEvents Freigegeben As System.Windows.Forms.Label
    Private WithEvents lblFreigegeben As System.Windows.Forms.Label
    Private WithEvents PanelRevisionText As System.Windows.Forms.Panel
    Private WithEvents Beschreibung As System.Windows.Forms.Label
    Private WithEvents lblBeschreibung As System.Windows.Forms.Label
    Private WithEvents PanelFreigegeben As System.Windows.Forms.Panel
    Private WithEvents PanelItems As System.Windows.Forms.Panel
    Private WithEvents btnWechselnZu As System.Windows.Forms.Button

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.PanelItems = New System.Windows.Forms.Panel()
        Me.PanelRevisionText = New System.Windows.Forms.Panel()
        Me.Beschreibung = New System.Windows.Forms.Label()
        Me.lblBeschreibung = New System.Windows.Forms.Label()
        Me.PanelFreigegeben = New System.Windows.Forms.Panel()
        Me.Freigegeben = New System.Windows.Forms.Label()
        Me.lblFreigegeben = New System.Windows.Forms.Label()
        Me.PanelErstellt = New System.Windows.Forms.Panel()
        Me.Erstellt = New System.Windows.Forms.Label()
        Me.lblErstellt = New System.Windows.Forms.Label()
        Me.PanelStatus = New System.Windows.Forms.Panel()
        Me.Status = New FastFinderCommons.StatusLabel()
        Me.lblStatus = New System.Windows.Forms.Label()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.lblTitle = New System.Windows.Forms.Label()
        Me.btnWechselnZu = New System.Windows.Forms.Button()
        Me.Panel1.SuspendLayout()
        Me.PanelItems.SuspendLayout()
        Me.PanelRevisionText.SuspendLayout()
        Me.PanelFreigegeben.SuspendLayout()
        Me.PanelErstellt.SuspendLayout()
        Me.PanelStatus.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.SystemColors.Window
        Me.Panel1.Controls.Add(Me.PanelItems)
        Me.Panel1.Controls.Add(Me.Panel2)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Panel1.Location = New System.Drawing.Point(4, 4)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Padding = New System.Windows.Forms.Padding(1)
        Me.Panel1.Size = New System.Drawing.Size(320, 104)
        Me.Panel1.TabIndex = 0
        '
        'PanelItems
        '
        Me.PanelItems.Controls.Add(Me.PanelRevisionText)
        Me.PanelItems.Controls.Add(Me.PanelFreigegeben)
        Me.PanelItems.Controls.Add(Me.PanelErstellt)
        Me.PanelItems.Controls.Add(Me.PanelStatus)
        Me.PanelItems.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelItems.Location = New System.Drawing.Point(1, 21)
        Me.PanelItems.Name = "PanelItems"
        Me.PanelItems.Padding = New System.Windows.Forms.Padding(2, 2, 2, 0)
        Me.PanelItems.Size = New System.Drawing.Size(318, 82)
        Me.PanelItems.TabIndex = 6
        '
        'PanelRevisionText
        '
        Me.PanelRevisionText.Controls.Add(Me.Beschreibung)
        Me.PanelRevisionText.Controls.Add(Me.lblBeschreibung)
        Me.PanelRevisionText.Dock = System.Windows.Forms.DockStyle.Top
        Me.PanelRevisionText.Location = New System.Drawing.Point(2, 62)
        Me.PanelRevisionText.Name = "PanelRevisionText"
        Me.PanelRevisionText.Size = New System.Drawing.Size(314, 20)
        Me.PanelRevisionText.TabIndex = 20
        '
        'Beschreibung
        '
        Me.Beschreibung.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Beschreibung.Location = New System.Drawing.Point(90, 0)
        Me.Beschreibung.Name = "Beschreibung"
        Me.Beschreibung.Size = New System.Drawing.Size(216, 16)
        Me.Beschreibung.TabIndex = 16
        Me.Beschreibung.Text = "LabelText"
        '
        'lblBeschreibung
        '
        Me.lblBeschreibung.Location = New System.Drawing.Point(0, 0)
        Me.lblBeschreibung.Name = "lblBeschreibung"
        Me.lblBeschreibung.Size = New System.Drawing.Size(88, 16)
        Me.lblBeschreibung.TabIndex = 15
        Me.lblBeschreibung.Text = "Beschreibung:"
        '
        'PanelFreigegeben
        '
        Me.PanelFreigegeben.Controls.Add(Me.Freigegeben)
        Me.PanelFreigegeben.Controls.Add(Me.lblFreigegeben)
        Me.PanelFreigegeben.Dock = System.Windows.Forms.DockStyle.Top
        Me.PanelFreigegeben.Location = New System.Drawing.Point(2, 42)
        Me.PanelFreigegeben.Name = "PanelFreigegeben"
        Me.PanelFreigegeben.Size = New System.Drawing.Size(314, 20)
        Me.PanelFreigegeben.TabIndex = 19
        '
        'Freigegeben
        '
        Me.Freigegeben.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Freigegeben.Location = New System.Drawing.Point(90, 0)
        Me.Freigegeben.Name = "Freigegeben"
        Me.Freigegeben.Size = New System.Drawing.Size(216, 16)
        Me.Freigegeben.TabIndex = 16
        Me.Freigegeben.Text = "LabelFreigegeben"
        '
        'lblFreigegeben
        '
        Me.lblFreigegeben.Location = New System.Drawing.Point(0, 0)
        Me.lblFreigegeben.Name = "lblFreigegeben"
        Me.lblFreigegeben.Size = New System.Drawing.Size(88, 16)
        Me.lblFreigegeben.TabIndex = 15
        Me.lblFreigegeben.Text = "Freigegeben:"
        '
        'PanelErstellt
        '
        Me.PanelErstellt.Controls.Add(Me.Erstellt)
        Me.PanelErstellt.Controls.Add(Me.lblErstellt)
        Me.PanelErstellt.Dock = System.Windows.Forms.DockStyle.Top
        Me.PanelErstellt.Location = New System.Drawing.Point(2, 22)
        Me.PanelErstellt.Name = "PanelErstellt"
        Me.PanelErstellt.Size = New System.Drawing.Size(314, 20)
        Me.PanelErstellt.TabIndex = 18
        '
        'Erstellt
        '
        Me.Erstellt.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Erstellt.Location = New System.Drawing.Point(90, 0)
        Me.Erstellt.Name = "Erstellt"
        Me.Erstellt.Size = New System.Drawing.Size(216, 16)
        Me.Erstellt.TabIndex = 16
        Me.Erstellt.Text = "Label1"
        '
        'lblErstellt
        '
        Me.lblErstellt.Location = New System.Drawing.Point(0, 0)
        Me.lblErstellt.Name = "lblErstellt"
        Me.lblErstellt.Size = New System.Drawing.Size(88, 16)
        Me.lblErstellt.TabIndex = 15
        Me.lblErstellt.Text = "Erstellt:"
        '
        'PanelStatus
        '
        Me.PanelStatus.Controls.Add(Me.Status)
        Me.PanelStatus.Controls.Add(Me.lblStatus)
        Me.PanelStatus.Dock = System.Windows.Forms.DockStyle.Top
        Me.PanelStatus.Location = New System.Drawing.Point(2, 2)
        Me.PanelStatus.Name = "PanelStatus"
        Me.PanelStatus.Size = New System.Drawing.Size(314, 20)
        Me.PanelStatus.TabIndex = 17
        '
        'Status
        '
        Me.Status.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Status.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Status.ImageIndex = 0
        Me.Status.Location = New System.Drawing.Point(90, 0)
        Me.Status.Name = "Status"
        Me.Status.Size = New System.Drawing.Size(216, 16)
        Me.Status.Status = 0
        Me.Status.TabIndex = 15
        Me.Status.Text = "       Status 0"
        Me.Status.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Status.TextDistance = 7
        Me.Status.UseDescription = True
        '
        'lblStatus
        '
        Me.lblStatus.Location = New System.Drawing.Point(0, 0)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(88, 16)
        Me.lblStatus.TabIndex = 14
        Me.lblStatus.Text = "Status:"
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.lblTitle)
        Me.Panel2.Controls.Add(Me.btnWechselnZu)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel2.Location = New System.Drawing.Point(1, 1)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Padding = New System.Windows.Forms.Padding(2)
        Me.Panel2.Size = New System.Drawing.Size(318, 20)
        Me.Panel2.TabIndex = 5
        '
        'lblTitle
        '
        Me.lblTitle.BackColor = System.Drawing.SystemColors.Info
        Me.lblTitle.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblTitle.ForeColor = System.Drawing.SystemColors.InfoText
        Me.lblTitle.Location = New System.Drawing.Point(2, 2)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Size = New System.Drawing.Size(239, 16)
        Me.lblTitle.TabIndex = 2
        Me.lblTitle.Text = "Revision A"
        '
        'btnWechselnZu
        '
        Me.btnWechselnZu.Dock = System.Windows.Forms.DockStyle.Right
        Me.btnWechselnZu.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnWechselnZu.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnWechselnZu.Location = New System.Drawing.Point(241, 2)
        Me.btnWechselnZu.Name = "btnWechselnZu"
        Me.btnWechselnZu.Size = New System.Drawing.Size(75, 16)
        Me.btnWechselnZu.TabIndex = 3
        Me.btnWechselnZu.Text = "Wechseln zu"
        '
        'RevisionItemControl
        '
        Me.Controls.Add(Me.Panel1)
        Me.Name = "RevisionItemControl"
        Me.Padding = New System.Windows.Forms.Padding(4, 4, 4, 2)
        Me.Size = New System.Drawing.Size(328, 110)
        Me.Panel1.ResumeLayout(False)
        Me.PanelItems.ResumeLayout(False)
        Me.PanelRevisionText.ResumeLayout(False)
        Me.PanelFreigegeben.ResumeLayout(False)
        Me.PanelErstellt.ResumeLayout(False)
        Me.PanelStatus.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class
