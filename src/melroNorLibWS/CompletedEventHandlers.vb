Option Strict On
Option Explicit On


Namespace melroNorLibWS

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9221.0")>  _
    Public Delegate Sub GetDriveConnexionParamsCompletedEventHandler(ByVal sender As Object, ByVal e As GetDriveConnexionParamsCompletedEventArgs)

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9221.0")>  _
    Public Delegate Sub GetConnexionTokenCompletedEventHandler(ByVal sender As Object, ByVal e As GetConnexionTokenCompletedEventArgs)

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9221.0")>  _
    Public Delegate Sub GetAdminConnexionParamsCompletedEventHandler(ByVal sender As Object, ByVal e As GetAdminConnexionParamsCompletedEventArgs)
End Namespace
