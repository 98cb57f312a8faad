Imports System.Web.UI.WebControls

Namespace ASP

    ''' <summary>
    ''' The trade finance grid (~/UserControls/TradeFinanceGrid.ascx): the signed-in account's LC applications
    ''' of one LCStatus and import flag, each with a select link back to the page that hosts it.
    ''' </summary>
    Public Class usercontrols_tradefinancegrid_ascx
        Inherits System.Web.UI.UserControl

        Private ReadOnly uxOngoingTasksGrid As New GridView()

        Public Sub New()
            uxOngoingTasksGrid.ID = "uxOngoingTasksGrid"
            uxOngoingTasksGrid.SkinID = "GridView"
            uxOngoingTasksGrid.AutoGenerateColumns = False
            uxOngoingTasksGrid.Width = New Unit(100.0R, UnitType.Percentage)
            Dim selectField As New HyperLinkField()
            selectField.Text = "Select"
            ' Both URL fields are the application id, so {0} and {1} in the format set in
            ' LoadOngoingTasks each become it, giving links such as ?id=1&Lid=1.
            selectField.DataNavigateUrlFields = New String() {"LCApplicationId", "LCApplicationId"}
            ' The select link is added before the bound columns, so it is column 0, the index
            ' LoadOngoingTasks casts.
            uxOngoingTasksGrid.Columns.Add(selectField)
            AddColumn("LCApplicationId", "LC Application No", Nothing)
            AddColumn("LCReferenceNo", "Reference No", Nothing)
            AddColumn("Name", "Applicant", Nothing)
            AddColumn("BeneficiaryName", "Beneficiary", Nothing)
            AddColumn("CurrencyCode", "Currency", Nothing)
            ' #0.00 keeps at least one integer digit and exactly two decimals: 25000 shows as
            ' 25000.00, and 0.5 as 0.50.
            AddColumn("Amount", "Amount", "{0:#0.00}")
            AddColumn("LCExpiryDate", "Expiry Date", "{0:dd/MM/yyyy}")
            Controls.Add(uxOngoingTasksGrid)
        End Sub

        Private Sub AddColumn(ByVal dataField As String, ByVal headerText As String, ByVal dataFormatString As String)
            Dim field As New BoundField()
            field.DataField = dataField
            field.HeaderText = headerText
            field.DataFormatString = dataFormatString
            uxOngoingTasksGrid.Columns.Add(field)
        End Sub

        Public Property LCStatus() As String
            Get
                Return CStr(ViewState("LCStatus"))
            End Get
            Set(ByVal value As String)
                ViewState("LCStatus") = value
            End Set
        End Property

        Public Property IsImport() As Boolean
            Get
                ' An unset flag converts from Nothing to False, so until IsImport is set the grid
                ' asks for non-import applications.
                Return CBool(ViewState("IsImport"))
            End Get
            Set(ByVal value As Boolean)
                ViewState("IsImport") = value
            End Set
        End Property

        Public Sub LoadOngoingTasks()
            ' The link needs Page, which the constructor cannot reach, so it is built here from
            ' the hosting page's own path; a select therefore reopens that page with the id in the
            ' query string.
            CType(uxOngoingTasksGrid.Columns(0), HyperLinkField).DataNavigateUrlFormatString = Page.ResolveUrl(Page.AppRelativeVirtualPath) & "?id={0}&Lid={1}"
            Dim objClient As New MelleLio.WsHelpDesk.Proxy.RequestClient
            ' The LCStatus text and the session's account value are converted to the Integer
            ' parameters at run time, so non-numeric text throws InvalidCastException.
            uxOngoingTasksGrid.DataSource = objClient.GetOngoingTasks(Session("HelpDesk_AccountId"), LCStatus, IsImport, Pelravia.Bank.SessionHelper.SelectedAccountOrgElementId)
            uxOngoingTasksGrid.DataBind()
        End Sub

        ''' <summary>The page only sets LCStatus and IsImport on its first GET, so the grid loads itself then.</summary>
        Protected Overrides Sub OnLoad(ByVal e As EventArgs)
            ' ASP.NET runs the page's Load before its children's, so LCStatus and IsImport set in
            ' the page's Page_Load are already in place here.
            MyBase.OnLoad(e)
            If Not IsPostBack Then
                LoadOngoingTasks()
            End If
        End Sub

    End Class

End Namespace
