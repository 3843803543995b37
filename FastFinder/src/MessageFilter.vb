' Declares the COM message filter interface and the result codes its callbacks return, letting
' managed code decide how incoming, rejected and pending COM calls are handled.
Imports System.Runtime.InteropServices

Friend Enum PENDINGMSG As Integer
	PENDINGMSG_CANCELCALL = 0
	PENDINGMSG_WAITNOPROCESS = 1
	PENDINGMSG_WAITDEFPROCESS = 2
End Enum

Friend Enum SERVERCALL As Integer
	SERVERCALL_ISHANDLED = 0
	SERVERCALL_REJECTED = 1
	SERVERCALL_RETRYLATER = 2
End Enum

<ComImport()>
<Guid("00000016-0000-0000-C000-000000000046")>
<InterfaceType(ComInterfaceType.InterfaceIsIUnknown)>
Friend Interface IOleMessageFilter

	''' <summary>
	''' PreserveSig keeps the raw integer result, so the method returns a code instead of raising an
	''' exception.
	''' </summary>
	<PreserveSig()>
	Function HandleInComingCall(ByVal dwCallType As Integer, ByVal hTaskCaller As IntPtr, ByVal dwTickCount As Integer, ByVal lpInterfaceInfo As IntPtr) As Integer

	<PreserveSig()>
	Function RetryRejectedCall(ByVal hTaskCallee As IntPtr, ByVal dwTickCount As Integer, ByVal dwRejectType As Integer) As Integer

	<PreserveSig()>
	Function MessagePending(ByVal hTaskCallee As IntPtr, ByVal dwTickCount As Integer, ByVal dwPendingType As Integer) As Integer

End Interface
