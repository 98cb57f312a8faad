Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports Pelravia.Bank.RetailBanking.Enumerations

Namespace Pelravia.WebLibrary

    Public NotInheritable Class PageHelper

        ''' <summary>Shows, hides, enables or disables each control, or clears its text.</summary>
        Public Shared Sub ResetControls(ByVal state As eControlState, ByVal ParamArray controls() As Control)
            For Each ctrl As Control In controls
                Select Case state
                    Case eControlState.Visible, eControlState.Hidden
                        ctrl.Visible = (state = eControlState.Visible)
                    Case eControlState.Enabled, eControlState.Disabled
                        CType(ctrl, WebControl).Enabled = (state = eControlState.Enabled)
                    Case eControlState.Clear
                        CType(ctrl, ITextControl).Text = String.Empty
                End Select
            Next
        End Sub

    End Class

    Public NotInheritable Class MessageBox

        ''' <summary>Has the browser alert the message when the response arrives.</summary>
        Public Shared Sub Show(ByVal message As String)
            Dim page As Page = CType(HttpContext.Current.Handler, Page)
            page.ClientScript.RegisterStartupScript(GetType(MessageBox), Guid.NewGuid().ToString(), "alert(" & HttpUtility.JavaScriptStringEncode(message, True) & ");", True)
        End Sub

        ''' <summary>Makes the button ask the browser to confirm before it posts.</summary>
        Public Shared Sub AddDeleteConfirmation(ByVal button As Button)
            button.OnClientClick = "return confirm('Are you sure you want to delete this record?');"
        End Sub

    End Class

End Namespace
