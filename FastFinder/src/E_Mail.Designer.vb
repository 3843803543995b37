<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class E_Mail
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
        Me.PanelEmailBody = New System.Windows.Forms.Panel()
        Me.EMailBody = New System.Windows.Forms.TextBox()
        Me.PanelUnten = New System.Windows.Forms.Panel()
        Me.Senden = New System.Windows.Forms.Button()
        Me.Abbruch = New System.Windows.Forms.Button()
        Me.PanelOben = New System.Windows.Forms.Panel()
        Me.TBBetreff = New System.Windows.Forms.TextBox()
        Me.TBAn = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.PanelEmailBody.SuspendLayout()
        Me.PanelUnten.SuspendLayout()
        Me.PanelOben.SuspendLayout()
        Me.SuspendLayout()
        '
        'PanelEmailBody
        '
        Me.PanelEmailBody.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PanelEmailBody.Controls.Add(Me.EMailBody)
        Me.PanelEmailBody.Location = New System.Drawing.Point(12, 81)
        Me.PanelEmailBody.Name = "PanelEmailBody"
        Me.PanelEmailBody.Size = New System.Drawing.Size(562, 280)
        Me.PanelEmailBody.TabIndex = 1
        '
        'EMailBody
        '
        Me.EMailBody.Dock = System.Windows.Forms.DockStyle.Fill
        Me.EMailBody.Location = New System.Drawing.Point(0, 0)
        Me.EMailBody.Multiline = True
        Me.EMailBody.Name = "EMailBody"
        Me.EMailBody.Size = New System.Drawing.Size(562, 280)
        Me.EMailBody.TabIndex = 1
        '
        'PanelUnten
        '
        Me.PanelUnten.Controls.Add(Me.Senden)
        Me.PanelUnten.Controls.Add(Me.Abbruch)
        Me.PanelUnten.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PanelUnten.Location = New System.Drawing.Point(0, 367)
        Me.PanelUnten.Name = "PanelUnten"
        Me.PanelUnten.Size = New System.Drawing.Size(586, 47)
        Me.PanelUnten.TabIndex = 2
        '
        'Senden
        '
        Me.Senden.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Senden.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Senden.Location = New System.Drawing.Point(499, 12)
        Me.Senden.Name = "Senden"
        Me.Senden.Size = New System.Drawing.Size(75, 23)
        Me.Senden.TabIndex = 1
        Me.Senden.Text = "Senden"
        Me.Senden.UseVisualStyleBackColor = True
        '
        'Abbruch
        '
        Me.Abbruch.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Abbruch.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Abbruch.Location = New System.Drawing.Point(418, 12)
        Me.Abbruch.Name = "Abbruch"
        Me.Abbruch.Size = New System.Drawing.Size(75, 23)
        Me.Abbruch.TabIndex = 0
        Me.Abbruch.Text = "Abbruch"
        Me.Abbruch.UseVisualStyleBackColor = True
        '
        'PanelOben
        '
        Me.PanelOben.Controls.Add(Me.TBBetreff)
        Me.PanelOben.Controls.Add(Me.TBAn)
        Me.PanelOben.Controls.Add(Me.Label2)
        Me.PanelOben.Controls.Add(Me.Label1)
        Me.PanelOben.Dock = System.Windows.Forms.DockStyle.Top
        Me.PanelOben.Location = New System.Drawing.Point(0, 0)
        Me.PanelOben.Name = "PanelOben"
        Me.PanelOben.Size = New System.Drawing.Size(586, 75)
        Me.PanelOben.TabIndex = 3
        '
        'TBBetreff
        '
        Me.TBBetreff.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TBBetreff.Location = New System.Drawing.Point(72, 40)
        Me.TBBetreff.Name = "TBBetreff"
        Me.TBBetreff.ReadOnly = True
        Me.TBBetreff.Size = New System.Drawing.Size(501, 20)
        Me.TBBetreff.TabIndex = 3
        '
        'TBAn
        '
        Me.TBAn.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TBAn.Location = New System.Drawing.Point(72, 13)
        Me.TBAn.Name = "TBAn"
        Me.TBAn.ReadOnly = True
        Me.TBAn.Size = New System.Drawing.Size(502, 20)
        Me.TBAn.TabIndex = 2
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(28, 43)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(38, 13)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Betreff"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(28, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(20, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "An"
        '
        'E_Mail
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(586, 414)
        Me.Controls.Add(Me.PanelOben)
        Me.Controls.Add(Me.PanelUnten)
        Me.Controls.Add(Me.PanelEmailBody)
        Me.Name = "E_Mail"
        Me.ShowIcon = False
        Me.Text = "E_Mail Benachrichtigung"
        Me.PanelEmailBody.ResumeLayout(False)
        Me.PanelEmailBody.PerformLayout()
        Me.PanelUnten.ResumeLayout(False)
        Me.PanelOben.ResumeLayout(False)
        Me.PanelOben.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Private WithEvents PanelEmailBody As System.Windows.Forms.Panel
    Private WithEvents EMailBody As System.Windows.Forms.TextBox
    Private WithEvents PanelUnten As System.Windows.Forms.Panel
    Private WithEvents PanelOben As System.Windows.Forms.Panel
    Private WithEvents Senden As System.Windows.Forms.Button
    Private WithEvents Abbruch As System.Windows.Forms.Button
    Private WithEvents TBBetreff As System.Windows.Forms.TextBox
    Private WithEvents TBAn As System.Windows.Forms.TextBox
    Private WithEvents Label2 As System.Windows.Forms.Label
    Private WithEvents Label1 As System.Windows.Forms.Label
End Class
