Option Strict On
Option Explicit On

Namespace DrasarixSolutionUpdaterWS

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9221.0")>  _
    Public Delegate Sub GetDateServeurCompletedEventHandler(ByVal sender As Object, ByVal e As GetDateServeurCompletedEventArgs)

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9221.0")>  _
    Public Delegate Sub NotifyLicenceCompletedEventHandler(ByVal sender As Object, ByVal e As NotifyLicenceCompletedEventArgs)

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9221.0")>  _
    Public Delegate Sub CheckNewVersionCompletedEventHandler(ByVal sender As Object, ByVal e As CheckNewVersionCompletedEventArgs)
End Namespace
