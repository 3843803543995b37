' Stand-in for Solid Edge (not the CAD system): the viewer controls' interop. SEPARTXLib declares the part viewer's
' dispatch and event interfaces that AxSEPARTXLib's AxSEpartX wraps; AxSEDRAFTXLib.AxSEDraftX wraps the draft viewer
' the same way. Both are ActiveX controls: where ActiveX cannot be created (Mono), AxHost fails and the callers take
' their fallback.
Imports System.ComponentModel

Namespace SEPARTXLib
    <ComImport, Guid("9D1DFB6D-ADF6-43ED-8AAA-A98CF8A57527"), InterfaceType(ComInterfaceType.InterfaceIsIDispatch)>
    Public Interface _DSEpartX
        <DispId(1)> Property DisplayMode As String
        <DispId(2)> Property ViewType As String
        <DispId(3)> Property MouseAction As String
        <DispId(4)> Property AutoFit As Boolean
        <DispId(5)> Property ViewPerspective As Boolean
        <DispId(-525)> ReadOnly Property ReadyState As Integer
        <DispId(6)> Property PartFile As String
        <DispId(-501)> Property BackColor As UInteger
        <DispId(7)> Property ShowToolbar As Boolean
        <DispId(13)> Property ShowTreeViewWindow As Boolean
        <DispId(15)> Property ShowWebPartsButtons As Boolean
        <DispId(16)> Property WebPartPageURL As String
        <DispId(17)> Property WebPartCurrentURL As String
        <DispId(14)> Property BackColor2D As UInteger
        <DispId(18)> Property SheetmetalModelType As Integer
        <DispId(-504)> Property BorderStyle As Short
        <DispId(8)> Sub Fit()
        <DispId(9)> Sub Redraw()
        <DispId(10)> Function CopyEMFToClipboard() As Boolean
        <DispId(11)> Sub PrintOut(<[Optional]> noPrintDialog As Object)
        <DispId(12)> Function SaveImageAs() As Boolean
        <DispId(-552)> Sub AboutBox()
    End Interface

    <ComImport, Guid("D32C98AD-2A8B-4685-8E77-0409C478B41B"), InterfaceType(ComInterfaceType.InterfaceIsIDispatch)>
    Public Interface _DSEpartXEvents
        <DispId(-609)> Sub ReadyStateChange(readyState As Integer)
    End Interface
End Namespace

Namespace SEDRAFTXLib
    <ComImport, Guid("3D1B5E26-8C7A-4F0E-9B21-6A4C8E2F7D53"), InterfaceType(ComInterfaceType.InterfaceIsIDispatch)>
    Public Interface _DSEdraftX
        <DispId(1)> Property DraftFile As String
        <DispId(2)> Property AutoFit As Boolean
        <DispId(3)> Property ShowToolbar As Boolean
        <DispId(-501)> Property BackColor As UInteger
        <DispId(-504)> Property BorderStyle As Short
        <DispId(4)> ReadOnly Property ActiveSheet As Object
        <DispId(5)> ReadOnly Property Sheets As Object
        <DispId(6)> Sub Fit()
    End Interface
End Namespace

Namespace AxSEDRAFTXLib
    ''' <summary>Windows Forms wrapper of the draft viewer control, like AxSEpartX: every member forwards to the ActiveX
    ''' object and throws InvalidActiveXStateException while it does not exist.</summary>
    <DesignTimeVisible(True), AxHost.Clsid("{3d1b5e27-8c7a-4f0e-9b21-6a4c8e2f7d53}")>
    Public Class AxSEDraftX
        Inherits AxHost
        Private ocx As SEDRAFTXLib._DSEdraftX

        Public Sub New()
            MyBase.New("3d1b5e27-8c7a-4f0e-9b21-6a4c8e2f7d53")
        End Sub

        Private Function Ctl(name As String, kind As ActiveXInvokeKind) As SEDRAFTXLib._DSEdraftX
            If ocx Is Nothing Then Throw New InvalidActiveXStateException(name, kind)
            Return ocx
        End Function

        <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
        Public Overridable Property DraftFile As String
            Get
                Return Ctl("DraftFile", ActiveXInvokeKind.PropertyGet).DraftFile
            End Get
            Set(value As String)
                Ctl("DraftFile", ActiveXInvokeKind.PropertySet).DraftFile = value
            End Set
        End Property

        <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
        Public Overridable Property AutoFit As Boolean
            Get
                Return Ctl("AutoFit", ActiveXInvokeKind.PropertyGet).AutoFit
            End Get
            Set(value As Boolean)
                Ctl("AutoFit", ActiveXInvokeKind.PropertySet).AutoFit = value
            End Set
        End Property

        <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
        Public Overridable Property ShowToolbar As Boolean
            Get
                Return Ctl("ShowToolbar", ActiveXInvokeKind.PropertyGet).ShowToolbar
            End Get
            Set(value As Boolean)
                Ctl("ShowToolbar", ActiveXInvokeKind.PropertySet).ShowToolbar = value
            End Set
        End Property

        <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
        Public Overridable Shadows Property BorderStyle As Short
            Get
                Return Ctl("BorderStyle", ActiveXInvokeKind.PropertyGet).BorderStyle
            End Get
            Set(value As Short)
                Ctl("BorderStyle", ActiveXInvokeKind.PropertySet).BorderStyle = value
            End Set
        End Property

        ''' <summary>Like AxSEpartX: the base class keeps the colour until the control exists.</summary>
        Public Overrides Property BackColor As Color
            Get
                If ocx IsNot Nothing AndAlso PropsValid() Then Return GetColorFromOleColor(ocx.BackColor)
                Return MyBase.BackColor
            End Get
            Set(value As Color)
                MyBase.BackColor = value
                If ocx IsNot Nothing Then ocx.BackColor = GetOleColorFromColor(value)
            End Set
        End Property

        Public ReadOnly Property ActiveSheet As Object
            Get
                Return Ctl("ActiveSheet", ActiveXInvokeKind.PropertyGet).ActiveSheet
            End Get
        End Property

        Public ReadOnly Property Sheets As Object
            Get
                Return Ctl("Sheets", ActiveXInvokeKind.PropertyGet).Sheets
            End Get
        End Property

        Public Overridable Sub Fit()
            Ctl("Fit", ActiveXInvokeKind.MethodInvoke).Fit()
        End Sub

        Protected Overrides Sub AttachInterfaces()
            Try
                ocx = CType(GetOcx(), SEDRAFTXLib._DSEdraftX)
            Catch ex As Exception
            End Try
        End Sub
    End Class
End Namespace
