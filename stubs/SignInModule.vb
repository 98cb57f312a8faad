Imports System.Web
Imports System.Configuration

Namespace Stubs

    ''' <summary>
    ''' STAND-IN for the help desk's sign-in, which is not part of this project. For each new ASP.NET session it
    ''' signs in the help-desk user and selects the customer account that web.config's appSettings name.
    ''' </summary>
    Public Class SignInModule
        Implements IHttpModule

        Public Sub Init(ByVal application As HttpApplication) Implements IHttpModule.Init
            AddHandler application.PostAcquireRequestState, AddressOf SignIn
        End Sub

        Private Sub SignIn(ByVal sender As Object, ByVal e As EventArgs)
            Dim session As SessionState.HttpSessionState = CType(sender, HttpApplication).Context.Session
            If session IsNot Nothing AndAlso session("HelpDesk_User") Is Nothing Then
                Dim settings As Specialized.NameValueCollection = ConfigurationManager.AppSettings
                session("HelpDesk_User") = New Pelravia.Bank.UserInfo With {.UserId = CInt(settings("HelpDesk.UserId"))}
                session("HelpDesk_AccountId") = CInt(settings("HelpDesk.AccountId"))
                session("HelpDesk_SelectedAccountOrgElementId") = CInt(settings("HelpDesk.AccountOrgElementId"))
                session("HelpDesk_BranchConnectionStringName") = settings("HelpDesk.BranchConnectionStringName")
            End If
        End Sub

        Public Sub Dispose() Implements IHttpModule.Dispose
        End Sub

    End Class

End Namespace
