''' <summary>
''' A Label subclass that draws its own text through one StringFormat held in a field. The Vertical,
''' LineLimit, NoClip, NoWrap and Trimming setters change that object and call Invalidate, so the
''' next OnPaint redraws with the new settings. Changes to RightToLeft and TextAlign are turned into
''' flags and alignments on the same object. Because every paint reads this shared instance, a
''' setting stays in effect until something changes it again.
''' </summary>
Public Class ExtendedLabel
    Inherits Label

    ''' <summary>
    ''' Built from GenericDefault with the copy constructor, so flag changes stay on this label's
    ''' own instance.
    ''' </summary>
    Private StringFormat As New StringFormat(Drawing.StringFormat.GenericDefault)

    Public Property Vertical() As Boolean
        Get
            ' Masks out one bit. Any nonzero result means the flag is set, whatever the other
            ' flags are.
            Return (StringFormat.FormatFlags And StringFormatFlags.DirectionVertical) <> 0
        End Get
        Set(ByVal value As Boolean)
            If value Then
                ' Or sets only this bit. The And Not below clears only this bit, so the other
                ' flags survive either way.
                StringFormat.FormatFlags = StringFormat.FormatFlags Or StringFormatFlags.DirectionVertical
            Else
                StringFormat.FormatFlags = StringFormat.FormatFlags And Not StringFormatFlags.DirectionVertical
            End If
            ' Changing the format does not repaint by itself, so a redraw is requested here. The
            ' other setters do the same.
            Invalidate()
        End Set
    End Property

    Public Property LineLimit() As Boolean
        Get
            Return (StringFormat.FormatFlags And StringFormatFlags.LineLimit) <> 0
        End Get
        Set(ByVal value As Boolean)
            If value Then
                StringFormat.FormatFlags = StringFormat.FormatFlags Or StringFormatFlags.LineLimit
            Else
                StringFormat.FormatFlags = StringFormat.FormatFlags And Not StringFormatFlags.LineLimit
            End If
            Invalidate()
        End Set
    End Property

    Public Property NoClip() As Boolean
        Get
            Return (StringFormat.FormatFlags And StringFormatFlags.NoClip) <> 0
        End Get
        Set(ByVal value As Boolean)
            If value Then
                StringFormat.FormatFlags = StringFormat.FormatFlags Or StringFormatFlags.NoClip
            Else
                StringFormat.FormatFlags = StringFormat.FormatFlags And Not StringFormatFlags.NoClip
            End If
            Invalidate()
        End Set
    End Property

    Public Property NoWrap() As Boolean
        Get
            Return (StringFormat.FormatFlags And StringFormatFlags.NoWrap) <> 0
        End Get
        Set(ByVal value As Boolean)
            If value Then
                StringFormat.FormatFlags = StringFormat.FormatFlags Or StringFormatFlags.NoWrap
            Else
                StringFormat.FormatFlags = StringFormat.FormatFlags And Not StringFormatFlags.NoWrap
            End If
            Invalidate()
        End Set
    End Property

    Public Property Trimming() As StringTrimming
        Get
            Return StringFormat.Trimming
        End Get
        Set(ByVal value As StringTrimming)
            ' Trimming has an effect only when the text overflows the layout rectangle used in
            ' OnPaint.
            StringFormat.Trimming = value
            Invalidate()
        End Set
    End Property

    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        ' The rectangle starts at the origin and spans the control's full width and height.
        ' Alignment is therefore measured against the whole control.
        Dim rect As New RectangleF(0, 0, Width, Height)
        Using brush As New SolidBrush(ForeColor)
            ' Text is drawn with this class's StringFormat, so every flag and alignment set above
            ' takes effect here.
            e.Graphics.DrawString(Text, Font, brush, rect, StringFormat)
        End Using
    End Sub

    Protected Overrides Sub OnRightToLeftChanged(ByVal e As System.EventArgs)
        ' Only Yes sets the flag. No and Inherit both clear it.
        If RightToLeft = System.Windows.Forms.RightToLeft.Yes Then
            StringFormat.FormatFlags = StringFormat.FormatFlags Or StringFormatFlags.DirectionRightToLeft
        Else
            StringFormat.FormatFlags = StringFormat.FormatFlags And Not StringFormatFlags.DirectionRightToLeft
        End If
        MyBase.OnRightToLeftChanged(e)
    End Sub

    Protected Overrides Sub OnTextAlignChanged(ByVal e As System.EventArgs)
        If StringFormat Is Nothing Then MyBase.OnTextAlignChanged(e) : Return ' raised by the base constructor under Mono, before this class's fields exist
        ' The first Select maps the row of TextAlign to LineAlignment, and the second maps the
        ' column to Alignment. For example, BottomRight gives Far for both, while MiddleLeft gives
        ' Center vertically and Near horizontally.
        Select Case TextAlign
            Case Drawing.ContentAlignment.BottomLeft, Drawing.ContentAlignment.BottomCenter, Drawing.ContentAlignment.BottomRight
                StringFormat.LineAlignment = StringAlignment.Far
            Case Drawing.ContentAlignment.MiddleLeft, Drawing.ContentAlignment.MiddleCenter, Drawing.ContentAlignment.MiddleRight
                StringFormat.LineAlignment = StringAlignment.Center
            Case Drawing.ContentAlignment.TopLeft, Drawing.ContentAlignment.TopCenter, Drawing.ContentAlignment.TopRight
                StringFormat.LineAlignment = StringAlignment.Near
        End Select

        Select Case TextAlign
            Case Drawing.ContentAlignment.TopLeft, Drawing.ContentAlignment.MiddleLeft, Drawing.ContentAlignment.BottomLeft
                StringFormat.Alignment = StringAlignment.Near
            Case Drawing.ContentAlignment.TopCenter, Drawing.ContentAlignment.MiddleCenter, Drawing.ContentAlignment.BottomCenter
                StringFormat.Alignment = StringAlignment.Center
            Case Drawing.ContentAlignment.TopRight, Drawing.ContentAlignment.MiddleRight, Drawing.ContentAlignment.BottomRight
                StringFormat.Alignment = StringAlignment.Far
        End Select

        ' The base handler runs after the format is updated, so TextAlignChanged subscribers
        ' already see the new alignment.
        MyBase.OnTextAlignChanged(e)
    End Sub
End Class
