' Declares delegate signatures for handlers notified when the asynchronous get_Version and get_RC
' web service calls complete.
Namespace Software
    
    ''' <summary>
    ''' A matching handler receives the sender and a get_VersionCompletedEventArgs.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub get_VersionCompletedEventHandler(ByVal sender As Object, ByVal e As get_VersionCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub get_RCCompletedEventHandler(ByVal sender As Object, ByVal e As get_RCCompletedEventArgs)
End Namespace
