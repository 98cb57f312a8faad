Imports System.Web

Namespace Pelravia.Bank

    ''' <summary>The signed-in help-desk user and the customer account selected, as sign-in keeps them in the session.</summary>
    Public NotInheritable Class SessionHelper

        ''' <summary>
        ''' Each property reads the current request's session, so it needs a request that has
        ''' session state; a key the sign-in never set reads as Nothing.
        ''' </summary>
        Public Shared ReadOnly Property BranchConnectionStringName() As String
            Get
                Return CStr(HttpContext.Current.Session("HelpDesk_BranchConnectionStringName"))
            End Get
        End Property

        Public Shared ReadOnly Property SelectedAccountOrgElementId() As Integer
            Get
                ' CInt of a missing value gives 0, so an account never selected reads as org
                ' element 0 rather than failing.
                Return CInt(HttpContext.Current.Session("HelpDesk_SelectedAccountOrgElementId"))
            End Get
        End Property

        Public Shared ReadOnly Property User() As UserInfo
            Get
                Return CType(HttpContext.Current.Session("HelpDesk_User"), UserInfo)
            End Get
        End Property

    End Class

    Public Class UserInfo
        Public Property UserId As Integer
    End Class

End Namespace
