Imports System.Web.UI.WebControls

Namespace ASP

    ''' <summary>
    ''' The date picker (~/UserControls/PelraviaDatePicker.ascx): a text box whose Text and Enabled are the
    ''' control's, and, when RequiredField is set, a required-field check whose ErrorMessage shows only in the
    ''' page's validation summary.
    ''' </summary>
    Public Class usercontrols_tssipldatepicker_ascx
        Inherits System.Web.UI.UserControl

        Private ReadOnly uxDate As New TextBox()
        Private ReadOnly uxvDate As New RequiredFieldValidator()

        Public Sub New()
            uxDate.ID = "uxDate"
            uxDate.CssClass = "input"
            uxvDate.ID = "uxvDate"
            ' ControlToValidate takes the text box's ID, resolved in this control's naming
            ' container, so the box's post name ends in the picker's ID followed by $uxDate, the
            ' names the tests fill in.
            uxvDate.ControlToValidate = uxDate.ID
            uxvDate.Display = ValidatorDisplay.None
            ' The check starts switched off and only RequiredField turns it on, so by default an
            ' empty date passes.
            uxvDate.Enabled = False
            Controls.Add(uxDate)
            Controls.Add(uxvDate)
        End Sub

        Public Property Text() As String
            Get
                Return uxDate.Text
            End Get
            Set(ByVal value As String)
                uxDate.Text = value
            End Set
        End Property

        ''' <summary>
        ''' Enabled reaches only the text box; whether the empty check runs is decided by
        ''' RequiredField alone.
        ''' </summary>
        Public Property Enabled() As Boolean
            Get
                Return uxDate.Enabled
            End Get
            Set(ByVal value As Boolean)
                uxDate.Enabled = value
            End Set
        End Property

        Public Property ErrorMessage() As String
            Get
                Return uxvDate.ErrorMessage
            End Get
            Set(ByVal value As String)
                uxvDate.ErrorMessage = value
            End Set
        End Property

        Public Property RequiredField() As Boolean
            Get
                Return uxvDate.Enabled
            End Get
            Set(ByVal value As Boolean)
                uxvDate.Enabled = value
            End Set
        End Property

        ''' <summary>
        ''' Focus goes to the inner text box, since the user control renders no element of its own
        ''' to take it.
        ''' </summary>
        Public Overrides Sub Focus()
            uxDate.Focus()
        End Sub

    End Class

End Namespace
