''' <summary>
''' The GUID and IDispatch type must match the browser's COM event interface exactly, or this sink
''' receives no calls.
''' </summary>
<Global.System.Runtime.InteropServices.ComImportAttribute()> _
<Global.System.Runtime.InteropServices.InterfaceTypeAttribute(Global.System.Runtime.InteropServices.ComInterfaceType.InterfaceIsIDispatch)> _
<Global.System.Security.SuppressUnmanagedCodeSecurityAttribute()> _
<Global.System.Runtime.InteropServices.Guid("34A715A0-6587-11D0-924A-0020AFC7AC4D")> _
Public Interface DWebBrowserEvents2
    ''' <summary>
    ''' COM binds by dispatch ID 271, not by the method name, so the ID must not change.
    ''' </summary>
    <Global.System.Runtime.InteropServices.DispIdAttribute(271)> _
    Sub NavigateError(<Global.System.Runtime.InteropServices.MarshalAsAttribute(Global.System.Runtime.InteropServices.UnmanagedType.IDispatch)> ByVal pDisp As Object, ByRef URL As Object, ByRef Frame As Object, ByRef StatusCode As Object, <Global.System.Runtime.InteropServices.Out(), Global.System.Runtime.InteropServices.MarshalAsAttribute(Global.System.Runtime.InteropServices.UnmanagedType.VariantBool)> ByRef Cancel As Boolean)
End Interface

Public Delegate Sub WebBrowserNavigateErrorEventHandler(ByVal sender As Object, ByVal e As WebBrowserNavigateErrorEventArgs)
