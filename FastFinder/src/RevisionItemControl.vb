' Shows one revision row as a card in a list. Display stores the row and fills in the title, the
' selection colours, the status and the text lines. For each optional detail panel it sets the
' panel's Tag to True or False, and ResizeItems uses those Tags to show or hide the panels and
' size the control. ResizeItems runs again on every resize, because wrapped text heights depend on
' width. The switch button raises SelectRow with the row that Display stored.
Imports FastFinderCommons

''' <summary>
''' Stellt eine Revision dar
''' </summary>
Friend Class RevisionItemControl

    Friend Sub New()


        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        Me.SetStyle(ControlStyles.ResizeRedraw, True)
        ' Fixed height for everything outside the detail panels; ResizeItems adds the heights of
        ' the visible panels to it.
        BaseHeight = 30
        Status.Config = Main.Config
    End Sub
    Private Sub RevisionItemControl_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        lblBeschreibung.Text = Main.trans.late(111, "Beschreibung: ")
        lblFreigegeben.Text = Main.trans.late(303, "Freigegeben: ")
        lblErstellt.Text = Main.trans.late(304, "Erstellt: ")
        lblStatus.Text = Main.trans.late(305, "Status: ")
        btnWechselnZu.Text = Main.trans.late(306, "Wechseln zu")
        Status.ImageList = Main.imgs.imgsSEStatus
    End Sub

    Private BaseHeight As Integer
    Private _Row As DataRow

    ''' <summary>
    ''' Display must finish setting every panel Tag before ResizeItems runs, since ResizeItems reads
    ''' those Tags to decide visibility.
    ''' </summary>
    Friend Sub Display(ByVal Row As DataRow, ByVal isSelected As Boolean)
        Me._Row = Row
        lblTitle.Text = String.Format(Main.trans.late(298, "Revision {0} ({1})"), Row(DLM.DFN(DLM.FieldIDs.RR_Name)), Row(DLM.DFN(DLM.FieldIDs.RR_REV)))
        If isSelected Then
            ' spezielle Farbe zur Kennzeichnung der Auswahl
            lblTitle.BackColor = SystemColors.Highlight
            lblTitle.ForeColor = SystemColors.HighlightText
            btnWechselnZu.Visible = False
        Else
            lblTitle.BackColor = SystemColors.Info
            lblTitle.ForeColor = SystemColors.InfoText
            ' A RevisionChange value of 0 shows the button but disables it. Any other value makes
            ' it visible and leaves Enabled as it was.
            If Main.Config.AsInteger(FastFinderCommons.Configuration.ConfigItem.RevisionChange, Nothing) = 0 Then
                btnWechselnZu.Visible = True
                btnWechselnZu.Enabled = False
            Else
                btnWechselnZu.Visible = True
            End If
        End If

        Dim iStatus As Integer = CInt(Row(DLM.DFN(DLM.FieldIDs.RR_PSTA)))
        Status.Status = iStatus
        ' The status panel is always shown, whatever the row holds.
        PanelStatus.Tag = True
        Dim sSuffix As String = ""
        ' The suffix gathers an optional date part and an optional person part. With a date but an
        ' empty person it becomes " am <date>". With both empty it stays empty and the panel is
        ' hidden.
        If Row(DLM.DFN(DLM.FieldIDs.RR_ReleasedDateTime)) IsNot DBNull.Value Then sSuffix &= String.Format(Main.trans.late(299, " am {0}"), Row(DLM.DFN(DLM.FieldIDs.RR_ReleasedDateTime)))
        If DLM.getDBFieldsDisplay(Row, DLM.FieldIDs.RR_ReleasedBy, Main.Config).Length > 0 Then sSuffix &= String.Format(Main.trans.late(300, " von {0}"), Row(DLM.DFN(DLM.FieldIDs.RR_ReleasedBy)))
        If sSuffix.Length > 0 Then
            Erstellt.Text = String.Format(Main.trans.late(301, "Erstellt{0}"), sSuffix)
            PanelErstellt.Tag = True
        Else
            PanelErstellt.Tag = False
        End If
        sSuffix = ""
        ' Same construction as the line above, built here from the approval date and approver
        ' fields.
        If Row(DLM.DFN(DLM.FieldIDs.RR_ApprovedDateTime)) IsNot DBNull.Value Then sSuffix &= String.Format(Main.trans.late(299, " am {0}"), Row(DLM.DFN(DLM.FieldIDs.RR_ApprovedDateTime)))
        If DLM.getDBFieldsDisplay(Row, DLM.FieldIDs.RR_ApprovedBy, Main.Config).Length > 0 Then sSuffix &= String.Format(Main.trans.late(300, " von {0}"), Row(DLM.DFN(DLM.FieldIDs.RR_ApprovedBy)))
        If sSuffix.Length > 0 Then
            Freigegeben.Text = String.Format(Main.trans.late(302, "Freigegeben{0}"), sSuffix)
            PanelFreigegeben.Tag = True
        Else
            PanelFreigegeben.Tag = False
        End If
        ' The description panel is shown only when the display text for the field is non-empty.
        If DLM.getDBFieldsDisplay(Row, DLM.FieldIDs.RR_Description, Main.Config).Length > 0 Then
            Beschreibung.Text = Row(DLM.DFN(DLM.FieldIDs.RR_Description)).ToString
            PanelRevisionText.Tag = True
        Else
            PanelRevisionText.Tag = False
        End If
        ResizeItems()
    End Sub

    ''' <summary>
    ''' Measures each label's text wrapped at the label's current width and makes its panel 4 pixels
    ''' taller. For example, a measured height of 31.6 becomes 32, so the panel gets 36.
    ''' </summary>
    Private Sub ResizeItems()
        With Beschreibung
            Dim g As Graphics = .CreateGraphics
            Dim fSize As SizeF = g.MeasureString(.Text, .Font, .Width)
            Dim h As Integer = Convert.ToInt32(fSize.Height)
            PanelRevisionText.Height = h + 4
            g.Dispose()
        End With
        With Freigegeben
            Dim g As Graphics = .CreateGraphics
            Dim fSize As SizeF = g.MeasureString(.Text, .Font, .Width)
            Dim h As Integer = Convert.ToInt32(fSize.Height)
            PanelFreigegeben.Height = h + 4
            g.Dispose()
        End With
        With Erstellt
            Dim g As Graphics = .CreateGraphics
            Dim fSize As SizeF = g.MeasureString(.Text, .Font, .Width)
            Dim h As Integer = Convert.ToInt32(fSize.Height)
            PanelErstellt.Height = h + 4
            g.Dispose()
        End With
        Dim totalHeight As Integer = BaseHeight
        ' The Tag alone decides visibility. For example, BaseHeight 30 plus visible panels of 24
        ' and 36 gives a total of 90.
        For Each ctrl As Control In PanelItems.Controls
            ctrl.Visible = CBool(ctrl.Tag)
            If CBool(ctrl.Tag) Then totalHeight += ctrl.Height
        Next
        ' Setting Height fires OnResize, which calls this method again. The inequality check stops
        ' that from looping endlessly.
        If Me.Height <> totalHeight Then Me.Height = totalHeight
    End Sub

    Private Sub Panel2_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Panel2.Paint
        ' Height - 1 is the last pixel row, so the separator line is drawn along the panel's
        ' bottom edge.
        e.Graphics.DrawLine(Pens.Gray, 0, Panel2.Height - 1, Panel2.Width - 1, Panel2.Height - 1)
    End Sub

    Private Sub Panel1_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Panel1.Paint
        ' DrawRectangle includes its far edge, so subtracting 1 keeps the right and bottom borders
        ' inside the panel.
        Dim n_width As Integer = Panel1.Width - 1
        Dim n_height As Integer = Panel1.Height - 1
        e.Graphics.DrawRectangle(Pens.Gray, 0, 0, n_width, n_height)
    End Sub


    Protected Overrides Sub OnResize(ByVal e As System.EventArgs)
        MyBase.OnResize(e)
        ' Re-measures on each resize, because wrapped heights change with width. It is skipped in
        ' the designer.
        If Not Me.DesignMode Then ResizeItems()
    End Sub


#Region " Select Row "
    Friend Event SelectRow(ByVal row As DataRow)

    Private Sub ButtonWechselnZu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnWechselnZu.Click
        ' Passes the row stored by the last Display call, which is Nothing if Display was never
        ' called.
        RaiseEvent SelectRow(_Row)
    End Sub
#End Region
End Class
