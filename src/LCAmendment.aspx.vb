Imports Pelravia.Practices.EnterpriseLibrary.Data
Imports Pelravia.Practices.EnterpriseLibrary.Validation
Imports Pelravia.Bank.RetailBanking.Enumerations
Imports Pelravia.DASL.DASLFramework.AdCommonTypes
Imports Pelravia.DASL.DASLFramework.AdDataAccess
Imports System.Transactions
Imports Pelravia.Practices.EnterpriseLibrary.Common
Imports System.Data.Common
Imports Pelravia.Bank
Imports MelleLio.WsHelpDesk.Proxy
Imports System.Web
Imports Pelravia.WebLibrary
Imports Pelravia.UserControls


Partial Class LC_LCAmendment
    Inherits System.Web.UI.Page


    ''' <summary>
    ''' Holds the lowercased "Source" query value, which Page_Init sets before Load runs. When it
    ''' equals "pass", the page works as an authorization screen. It then opens on the search list
    ''' and shows only the Pass action for a selected amendment. Clear and Initialize both test it
    ''' again with ToLower.
    ''' </summary>
    Private _menuSource As String = String.Empty
    ''' <summary>
    ''' This is an instance field, and ASP.NET builds a new page object for each request, so it
    ''' starts at its default value on every postback. Page_Load turns the None value into Insert.
    ''' </summary>
    Private _Mode As eScreenMode
    Private dtTempPayDoc As DataTable
    Private dtTempEnclosureDoc As DataTable
    ''' <summary>
    ''' This field is shared by every request and user in the application, not per page. Each first
    ''' load overwrites it with the service's WorkingDate. If the service returns no row, the value
    ''' from an earlier request stays in place.
    ''' </summary>
    Public Shared _workingDate As Date

    ''' <summary>
    ''' Runs only on a first request, not on a postback. It starts from a blank form, fetches the
    ''' working date and sets the branch connection name. It then picks the screen state from the
    ''' query string. An "id" value prefills the form from an LC application for a new amendment. A
    ''' "selectid" value loads an existing amendment for update, delete or pass. Any exception is
    ''' shown as a message, and the page stays as far as it got.
    ''' </summary>
    Private Sub Initialize()
        Try
            Clear()

            Dim objClient As MelleLio.WsHelpDesk.Proxy.RequestClient = New MelleLio.WsHelpDesk.Proxy.RequestClient
            Dim ds As DataSet = objClient.GetWorkingDate()

            ' Guards against an empty result, so reading row 0 cannot throw here.
            If ds.Tables.Count > 0 AndAlso ds.Tables(0).Rows.Count > 0 Then
                _workingDate = ds.Tables(0).Rows(0)("WorkingDate").ToString
            End If
            ' The branch connection name is set before the grid and data calls below use
            ' ConfigManager.
            ConfigManager.ConnectionStringName = Pelravia.Bank.SessionHelper.BranchConnectionStringName
            If Not IsPostBack Then
                ' These are the same filter values uxSave_Click sets before it reloads the ongoing
                ' tasks grid.
                TradeFinanceGrid.LCStatus = "1"
                TradeFinanceGrid.IsImport = True
                ' An "id" value means an LC application was picked from the grid. LoadByGrid
                ' copies its figures into the form and enables Save.
                If Not String.IsNullOrEmpty(Request("id")) Then
                    LoadByGrid()
                End If
                Dim dsAccountList As DataSet
                dsAccountList = CType(Session("HelpDesk_AccountList"), DataSet)
                ' A "selectid" value names an existing amendment, so the form opens in edit mode
                ' with Update and Delete enabled.
                If Request("selectid") IsNot Nothing Then

                    EnableDisable(False, True, True)

                    ' The query string is converted to Integer implicitly. Non-numeric text
                    ' throws, and the Catch below reports it.
                    LoadLCAmendment(Request("selectid"))
                    _Mode = (eScreenMode.Update)

                    ' In pass mode the user can only authorize, so every other action button is
                    ' hidden. EnableDisableAll(True) turns on the fields that come from the LC
                    ' application.
                    If _menuSource.ToLower() = "pass" Then
                        PageHelper.ResetControls(eControlState.Visible, uxPass)
                        PageHelper.ResetControls(eControlState.Hidden, uxSave, uxSearch, uxUpdate, uxDelete)
                        EnableDisableAll(True)
                        uxPass.Focus()
                    Else
                        PageHelper.ResetControls(eControlState.Hidden, uxPass)
                    End If
                    ' The application id and number labels show only for an existing amendment.
                    ' uxBack_Click later tests their visibility to decide whether the product
                    ' radios stay locked.
                    PageHelper.ResetControls(eControlState.Visible, uxlLCApplicationId, uxLCApplicationNo)
                    ' While an existing amendment is open, the product radios are locked so the
                    ' user cannot switch to another product page.
                    DisableMenuRadio()
                Else
                    ' On a new amendment there is nothing to update or delete yet.
                    EnableDisable(True, False, False)
                    _Mode = (eScreenMode.Insert)
                    PageHelper.ResetControls(eControlState.Hidden, uxPass, uxlLCApplicationId, uxLCApplicationNo)
                    EnableMenuRadio()
                End If
                ' Pass mode without a chosen amendment starts on the search list. Back is hidden
                ' because there is no form to return to. Every other case shows the entry form.
                If _menuSource.ToLower() = "pass" And Request("selectid") Is Nothing Then
                    LoadSearchView()
                    PageHelper.ResetControls(eControlState.Hidden, uxBack)
                Else
                    uxLCApplicationMV.SetActiveView(uxMainView)
                End If
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Toggles the fields copied from the LC application together. Clear calls it with False so
    ''' these fields are read-only on a normal form. Pass mode calls it with True.
    ''' </summary>
    Private Sub EnableDisableAll(ByVal value As Boolean)
        If value Then
            PageHelper.ResetControls(eControlState.Enabled, uxReferenceNo, uxCurrencyCode, uxOriginalLCAmount)
            uxIssueDate.Enabled = True
            uxLCExpiryDateNew.Enabled = True
        Else
            PageHelper.ResetControls(eControlState.Disabled, uxReferenceNo, uxCurrencyCode, uxOriginalLCAmount)
            uxIssueDate.Enabled = False
            uxLCExpiryDateNew.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Only the Update and Delete buttons are set here. The Save button's state comes from Clear,
    ''' which disables it, and LoadByGrid, which enables it.
    ''' </summary>
    Private Sub EnableDisable(ByVal save As Boolean, ByVal update As Boolean, ByVal delete As Boolean)

        If update Then
            PageHelper.ResetControls(eControlState.Enabled, uxUpdate)
        Else
            PageHelper.ResetControls(eControlState.Disabled, uxUpdate)
        End If
        If delete Then
            PageHelper.ResetControls(eControlState.Enabled, uxDelete)
        Else
            PageHelper.ResetControls(eControlState.Disabled, uxDelete)
        End If
    End Sub

    ''' <summary>
    ''' Returns the form to a blank new-entry state. It runs on Cancel, at the start of Initialize,
    ''' and after each successful save, update, delete or pass. EnableMenuRadio runs last, so the
    ''' product radios end enabled even after LoadSearchView disabled them in pass mode.
    ''' </summary>
    Private Sub Clear()
        PageHelper.ResetControls(eControlState.Clear, uxReferenceNo, uxCurrencyCode, uxOriginalLCAmount, uxIncrementLCAmount, uxDecreaseLCAmount, uxNewLCAmount, uxNewAdditionalAmount, _
                                 uxShipmentFrom, uxShipmentTo, uxNewShipmentPeriod, uxNewPlaceofLoading, uxNewPlaceofDischarge, uxDescription _
                                  , uxPrincipleAccountNo, uxFeeAccountNo, uxSystemID)
        PageHelper.ResetControls(eControlState.Hidden, uxLCApplicationNo, uxlLCApplicationId)
        EnableDisable(True, False, False)
        ' Save stays disabled until LoadByGrid loads an LC application.
        uxSave.Enabled = False

        uxLCExpiryDateNew.Text = String.Empty
        uxIssueDate.Text = String.Empty
        uxNewExpiryDate.Text = String.Empty
        uxAmendmentDate.Text = String.Empty
        uxLastShipmentDate.Text = String.Empty
        uxGoodsDescription.Text = String.Empty
        ' The integer 1 becomes the string "1". Both lists must contain an item with that value,
        ' or setting SelectedValue throws.
        uxTransShipment.SelectedValue = 1
        uxPartShipment.SelectedValue = 1
        EnableDisableAll(False)
        ' After an action in pass mode, the page goes back to the search list and restores the
        ' normal action buttons. Back and Pass are hidden.
        If _menuSource.ToLower() = "pass" Then
            LoadSearchView()
            PageHelper.ResetControls(eControlState.Hidden, uxBack, uxPass)
            PageHelper.ResetControls(eControlState.Visible, uxSave, uxSearch, uxUpdate, uxDelete)
        Else

        End If
        EnableMenuRadio()
    End Sub
    ''' <summary>
    ''' Init runs before Load, so _menuSource is ready before Initialize and Clear test it. The page
    ''' title comes from the MenuCaption query value and is HTML-encoded before use.
    ''' </summary>
    Protected Sub Page_Init(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Init

        Me.Master.Page.Title = HttpUtility.HtmlEncode(Request("MenuCaption"))
        If (Not String.IsNullOrEmpty(Request("Source"))) Then
            _menuSource = Request("Source").ToLower
        End If
    End Sub
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            If Not Page.IsPostBack Then
                Initialize()
            End If

            ' This runs on every request, so the delete button keeps its confirmation prompt after
            ' each postback.
            MessageBox.AddDeleteConfirmation(uxDelete)


            ' On a postback Initialize does not run and _Mode is back at its default, so it falls
            ' back to Insert.
            If _Mode = eScreenMode.None Then
                _Mode = eScreenMode.Insert
            End If


            ' The response is cached on the server only and is kept out of the browser history.
            Response.Cache.SetCacheability(HttpCacheability.Server)
            Response.Cache.SetAllowResponseInBrowserHistory(False)
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        Finally

        End Try
    End Sub

    Protected Sub uxCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles uxCancel.Click
        Clear()
    End Sub


    Protected Sub uxSearch_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles uxSearch.Click

        LoadSearchView()
    End Sub

    ''' <summary>
    ''' Opens a branch connection and transaction, then runs the checks in order. First it checks
    ''' that an application is selected. Then it runs CheckValidation, the expiry and amendment date
    ''' rules, and the amount rule. The first failing check shows a message and exits. The Finally
    ''' block still runs on each Exit Sub and closes the connection. On success it calls the
    ''' service, commits, clears the form and reloads the ongoing tasks grid.
    ''' </summary>
    Protected Sub uxSave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles uxSave.Click
        ' Passed as the first argument of SaveLCAmendment. uxUpdate_Click passes the existing
        ' amendment id in that position, so this path always sends 0.
        Dim cnt As Integer = 0
        Dim options As AdDataAccessOptions = New AdDataAccessOptions
        Dim parameters As Dictionary(Of String, Object) = New Dictionary(Of String, Object)
        Dim db As Database = New Pelravia.Practices.EnterpriseLibrary.Data.Database(Pelravia.Bank.SessionHelper.BranchConnectionStringName)
        Using connection As DbConnection = db.CreateConnection
            connection.Open()
            Dim transaction As DbTransaction = connection.BeginTransaction()

            Try
                ' uxSystemID is filled by LoadByGrid or LoadLCAmendment. If it is empty, no LC
                ' application has been chosen.
                If String.IsNullOrEmpty(uxSystemID.Text) Then
                    MessageBox.Show("Select the record from LC Application Details List.")
                    uxNewExpiryDate.Focus()
                    Exit Sub
                End If
                If CheckValidation() Then
                    Exit Sub
                End If
                ' Runs only when both dates are filled. Date.Compare is negative only when the new
                ' expiry is earlier than the current one. An earlier date is rejected, and the
                ' same date passes with a result of 0. Text that Convert.ToDateTime cannot parse
                ' with the current culture throws, and the Catch rolls back and shows the message.
                If Not uxNewExpiryDate.Text.Equals(String.Empty) And Not uxLCExpiryDateNew.Text.Equals(String.Empty) Then
                    Dim res As Integer = Date.Compare(Convert.ToDateTime(uxNewExpiryDate.Text), Convert.ToDateTime(uxLCExpiryDateNew.Text))
                    If res < 0 Then
                        MessageBox.Show("New Expiry Date should be greater than the LC Expiry Date.")
                        uxNewExpiryDate.Focus()
                        Exit Sub
                    End If
                End If
                ' Uses the same rule for the amendment date against the issue date: it may equal
                ' the issue date but not come before it.
                If Not uxAmendmentDate.Text.Equals(String.Empty) And Not uxIssueDate.Text.Equals(String.Empty) Then
                    Dim res As Integer = Date.Compare(Convert.ToDateTime(uxAmendmentDate.Text), Convert.ToDateTime(uxIssueDate.Text))
                    If res < 0 Then
                        MessageBox.Show("Amendment Date should be greater than the Issue Date.")
                        uxAmendmentDate.Focus()
                        Exit Sub
                    End If
                End If
                ' At least one of the increase or decrease amounts must be entered. Filling both
                ' is not rejected here.
                If String.IsNullOrEmpty(uxIncrementLCAmount.Text) And String.IsNullOrEmpty(uxDecreaseLCAmount.Text) Then
                    MessageBox.Show("Please Enter the Increase LC Amount or Decrease LC Amount.")
                    Exit Sub
                End If

                Dim objClient As New MelleLio.WsHelpDesk.Proxy.RequestClient
                ' Val returns 0 for a missing or non-numeric "id" or "Lid". CBool turns the list
                ' values "1" and "0" into True and False. All amounts and dates go to the service
                ' as the raw text from the form.
                objClient.SaveLCAmendment(cnt, Val(Request("id")), Val(Request("Lid")), uxLCExpiryDateNew.Text, uxNewExpiryDate.Text, uxAmendmentDate.Text, uxOriginalLCAmount.Text, uxIncrementLCAmount.Text, uxDecreaseLCAmount.Text, uxNewLCAmount.Text, uxNewAdditionalAmount.Text, uxShipmentFrom.Text, uxShipmentTo.Text, uxLastShipmentDate.Text, uxNewShipmentPeriod.Text, uxNewPlaceofLoading.Text, uxNewPlaceofDischarge.Text, uxDescription.Text, uxPrincipleAccountNo.Text, uxFeeAccountNo.Text, uxGoodsDescription.Text, CBool(uxPartShipment.SelectedValue), CBool(uxTransShipment.SelectedValue), Pelravia.Bank.SessionHelper.User.UserId, Pelravia.Bank.SessionHelper.SelectedAccountOrgElementId)
                ' The commit is reached only after SaveLCAmendment returns without throwing.
                transaction.Commit()

                MessageBox.Show("Record Saved Successfully.")
                Clear()
                ' Resets the same filter Initialize uses, then reloads the grid so it shows the
                ' new amendment's effect on ongoing tasks.
                TradeFinanceGrid.LCStatus = "1"
                TradeFinanceGrid.IsImport = True
                TradeFinanceGrid.LoadOngoingTasks()
            Catch ex As Exception
                ' Rollback is skipped when the transaction has already completed, because its
                ' Connection is then Nothing. This stops the rollback from throwing inside the
                ' Catch block.
                If transaction.Connection IsNot Nothing Then
                    transaction.Rollback()
                End If
                MessageBox.Show(ex.Message)
            Finally
                ' Closing here runs on every path, including each Exit Sub. The Using block then
                ' disposes the connection.
                transaction = Nothing
                db = Nothing
                connection.Close()
            End Try

        End Using
    End Sub

    ''' <summary>
    ''' Runs the same checks as uxSave_Click, except the check for a selected application. It then
    ''' saves under the amendment id from "selectid" instead of 0. After a successful call it clears
    ''' the form.
    ''' </summary>
    Protected Sub uxUpdate_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles uxUpdate.Click
        Dim options As AdDataAccessOptions = New AdDataAccessOptions
        Dim parameters As Dictionary(Of String, Object) = New Dictionary(Of String, Object)

        Dim db As Database = New Pelravia.Practices.EnterpriseLibrary.Data.Database(Pelravia.Bank.SessionHelper.BranchConnectionStringName)
        Using connection As DbConnection = db.CreateConnection
            connection.Open()
            Dim transaction As DbTransaction = connection.BeginTransaction()

            Try
                If CheckValidation() Then
                    Exit Sub
                End If
                If Not uxNewExpiryDate.Text.Equals(String.Empty) And Not uxLCExpiryDateNew.Text.Equals(String.Empty) Then
                    Dim res As Integer = Date.Compare(Convert.ToDateTime(uxNewExpiryDate.Text), Convert.ToDateTime(uxLCExpiryDateNew.Text))
                    If res < 0 Then
                        MessageBox.Show("New Expiry Date should be greater than the LC Expiry Date.")
                        uxNewExpiryDate.Focus()
                        Exit Sub
                    End If
                End If
                If Not uxAmendmentDate.Text.Equals(String.Empty) And Not uxIssueDate.Text.Equals(String.Empty) Then
                    Dim res As Integer = Date.Compare(Convert.ToDateTime(uxAmendmentDate.Text), Convert.ToDateTime(uxIssueDate.Text))
                    If res < 0 Then
                        MessageBox.Show("Amendment Date should be greater than the Issue Date.")
                        uxAmendmentDate.Focus()
                        Exit Sub
                    End If
                End If
                If String.IsNullOrEmpty(uxIncrementLCAmount.Text) And String.IsNullOrEmpty(uxDecreaseLCAmount.Text) Then
                    MessageBox.Show("Please Enter the Increase LC Amount or Decrease LC Amount.")
                    Exit Sub
                End If

                ' The implicit conversion turns a missing value into 0. Non-numeric text throws
                ' InvalidCastException, which the Catch reports.
                Dim iLCAmendmentId As Integer = Request("selectid")

                Dim objClient As New MelleLio.WsHelpDesk.Proxy.RequestClient
                objClient.SaveLCAmendment(iLCAmendmentId, Val(Request("id")), Val(Request("Lid")), uxLCExpiryDateNew.Text, uxNewExpiryDate.Text, uxAmendmentDate.Text, uxOriginalLCAmount.Text, uxIncrementLCAmount.Text, uxDecreaseLCAmount.Text, uxNewLCAmount.Text, uxNewAdditionalAmount.Text, uxShipmentFrom.Text, uxShipmentTo.Text, uxLastShipmentDate.Text, uxNewShipmentPeriod.Text, uxNewPlaceofLoading.Text, uxNewPlaceofDischarge.Text, uxDescription.Text, uxPrincipleAccountNo.Text, uxFeeAccountNo.Text, uxGoodsDescription.Text, CBool(uxPartShipment.SelectedValue), CBool(uxTransShipment.SelectedValue), Pelravia.Bank.SessionHelper.User.UserId, Pelravia.Bank.SessionHelper.SelectedAccountOrgElementId)
                MessageBox.Show("Record updated Successfully.")
                Clear()
            Catch ex As Exception
                If transaction.Connection IsNot Nothing Then
                    transaction.Rollback()
                End If
                MessageBox.Show(ex.Message)
            Finally
                transaction = Nothing
                db = Nothing
                connection.Close()
            End Try

        End Using

    End Sub

    ''' <summary>
    ''' Deletes the amendment named by "selectid" under the application in uxSystemID. CInt throws
    ''' when uxSystemID is empty or not numeric. That exception goes to the Catch, which rolls back
    ''' and shows the message.
    ''' </summary>
    Protected Sub uxDelete_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles uxDelete.Click
        Dim db As Database = New Pelravia.Practices.EnterpriseLibrary.Data.Database(Pelravia.Bank.SessionHelper.BranchConnectionStringName)
        Using connection As DbConnection = db.CreateConnection
            connection.Open()
            Dim transaction As DbTransaction = connection.BeginTransaction()

            Try
                Dim objClient As New MelleLio.WsHelpDesk.Proxy.RequestClient
                objClient.DeleteLcAmendment(CInt(uxSystemID.Text), Request("selectid"), Pelravia.Bank.SessionHelper.SelectedAccountOrgElementId)
                transaction.Commit()

                MessageBox.Show("Record deleted successfully.")
                Clear()
            Catch ex As Exception
                If transaction.Connection IsNot Nothing Then
                    transaction.Rollback()
                End If
                MessageBox.Show(ex.Message)
            Finally
                transaction = Nothing
                db = Nothing
                connection.Close()
            End Try

        End Using
    End Sub

    ''' <summary>
    ''' Returns to the entry form. The visible application id label means an existing amendment is
    ''' open, so the radios stay locked, which matches the rule in Initialize.
    ''' </summary>
    Protected Sub uxBack_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles uxBack.Click
        uxLCApplicationMV.SetActiveView(uxMainView)
        If uxlLCApplicationId.Visible = True Then
            DisableMenuRadio()
        Else : EnableMenuRadio()
        End If

    End Sub

    ''' <summary>
    ''' The new page index is set before LoadSearchView rebinds, so the refetched data shows on the
    ''' requested page.
    ''' </summary>
    Protected Sub uxLCApplicationGrid_PageIndexChanging(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.GridViewPageEventArgs) Handles uxLCApplicationGrid.PageIndexChanging
        uxLCApplicationGrid.PageIndex = e.NewPageIndex
        LoadSearchView()
    End Sub

    ''' <summary>
    ''' Authorizes the amendment by calling the service directly, without a local connection or
    ''' transaction. An empty or non-numeric uxSystemID makes CInt throw, and the error shows as a
    ''' message.
    ''' </summary>
    Protected Sub uxPass_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles uxPass.Click
        Try
            Dim objClient As New MelleLio.WsHelpDesk.Proxy.RequestClient
            objClient.PassLCAmendment(CInt(uxSystemID.Text), Request("selectid"), Pelravia.Bank.SessionHelper.SelectedAccountOrgElementId)

            MessageBox.Show("Record authorized successfully.")
            Clear()
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Binds an empty source first and then the given table, so the grid never shows old rows. The
    ''' table is also kept in ViewState under "SearchDataTable" so it survives postbacks.
    ''' </summary>
    Private Sub PopulateGridView(ByVal dt As DataTable)
        Try
            With uxLCApplicationGrid
                .DataSource = Nothing
                .DataBind()
                .DataSource = dt
                .DataBind()
                ' An empty table gives zero grid rows, which shows a "not found" message instead
                ' of a blank grid.
                If .Rows.Count <= 0 Then
                    MessageBox.Show("Record does not exists.")
                End If
            End With
            ViewState.Add("SearchDataTable", dt)
        Catch ex As Exception

            MessageBox.Show(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Switches to the search list and locks the product radios. It removes the "searchbox" session
    ''' entry, then loads the amendments for the session's account and the selected org element. A
    ''' GridView bound to a DataSet shows its first table. The grid's PageIndex is kept, so paging
    ''' works by calling this again.
    ''' </summary>
    Private Sub LoadSearchView()

        uxLCApplicationMV.SetActiveView(uxSearchView)
        DisableMenuRadio()
        Session.Remove("searchbox")
        Dim ds As DataSet
        Dim options As AdDataAccessOptions = New AdDataAccessOptions
        Dim parameters As Dictionary(Of String, Object) = New Dictionary(Of String, Object)

        Try
            Dim objClient As New MelleLio.WsHelpDesk.Proxy.RequestClient
            ds = objClient.GetLCAmendment(Session("HelpDesk_AccountId"), Pelravia.Bank.SessionHelper.SelectedAccountOrgElementId)
            uxLCApplicationGrid.DataSource = ds
            uxLCApplicationGrid.DataBind()

        Catch ex As Exception
            MessageBox.Show(ex.Message)
        Finally

        End Try
    End Sub

    ''' <summary>
    ''' Fills the form from the first row of the first table. Each column is copied only when it is
    ''' not empty, so a missing value leaves the blank from Clear. Amounts are formatted with
    ''' "#0.00": 1500 shows as "1500.00" and 0.5 as "0.50". A result with no rows throws
    ''' IndexOutOfRangeException, which is rethrown to Initialize's Catch.
    ''' </summary>
    Private Sub LoadLCAmendment(ByVal lcAmendmentId As Integer)
        Try
            Dim objClient As New MelleLio.WsHelpDesk.Proxy.RequestClient
            Dim dsLCAmendment As DataSet = objClient.Load_LCAmendment(lcAmendmentId, Pelravia.Bank.SessionHelper.SelectedAccountOrgElementId)
            If dsLCAmendment IsNot Nothing Then

                If Not String.IsNullOrEmpty(dsLCAmendment.Tables(0).Rows(0).Item("LCApplicationId").ToString()) Then
                    uxSystemID.Text = dsLCAmendment.Tables(0).Rows(0).Item("LCApplicationId")
                End If
                If Not String.IsNullOrEmpty(dsLCAmendment.Tables(0).Rows(0).Item("LCReferenceNo").ToString()) Then
                    uxReferenceNo.Text = dsLCAmendment.Tables(0).Rows(0).Item("LCReferenceNo")
                End If
                If Not String.IsNullOrEmpty(dsLCAmendment.Tables(0).Rows(0).Item("LCExpiryDate").ToString()) Then
                    uxLCExpiryDateNew.Text = dsLCAmendment.Tables(0).Rows(0).Item("LCExpiryDate")
                End If
                If Not String.IsNullOrEmpty(dsLCAmendment.Tables(0).Rows(0).Item("CurrencyCode").ToString()) Then
                    uxCurrencyCode.Text = dsLCAmendment.Tables(0).Rows(0).Item("CurrencyCode")
                End If
                If Not String.IsNullOrEmpty(dsLCAmendment.Tables(0).Rows(0).Item("LCDate").ToString()) Then
                    uxIssueDate.Text = dsLCAmendment.Tables(0).Rows(0).Item("LCDate")
                End If

                If Not String.IsNullOrEmpty(dsLCAmendment.Tables(0).Rows(0).Item("Amount").ToString()) Then
                    uxOriginalLCAmount.Text = Convert.ToDecimal(dsLCAmendment.Tables(0).Rows(0).Item("Amount")).ToString("#0.00")
                End If
                If Not String.IsNullOrEmpty(dsLCAmendment.Tables(0).Rows(0).Item("NewLCExpiryDate").ToString()) Then
                    uxNewExpiryDate.Text = dsLCAmendment.Tables(0).Rows(0).Item("NewLCExpiryDate")
                End If
                If Not String.IsNullOrEmpty(dsLCAmendment.Tables(0).Rows(0).Item("LCAmendmentDate").ToString()) Then
                    uxAmendmentDate.Text = dsLCAmendment.Tables(0).Rows(0).Item("LCAmendmentDate")
                End If
                If Not String.IsNullOrEmpty(dsLCAmendment.Tables(0).Rows(0).Item("IncreaseLCAmount").ToString()) Then
                    uxIncrementLCAmount.Text = Convert.ToDecimal(dsLCAmendment.Tables(0).Rows(0).Item("IncreaseLCAmount")).ToString("#0.00")
                End If
                If Not String.IsNullOrEmpty(dsLCAmendment.Tables(0).Rows(0).Item("DecreaseLCAmount").ToString()) Then
                    uxDecreaseLCAmount.Text = Convert.ToDecimal(dsLCAmendment.Tables(0).Rows(0).Item("DecreaseLCAmount")).ToString("#0.00")
                End If
                If Not String.IsNullOrEmpty(dsLCAmendment.Tables(0).Rows(0).Item("NewLCAmount").ToString()) Then
                    uxNewLCAmount.Text = Convert.ToDecimal(dsLCAmendment.Tables(0).Rows(0).Item("NewLCAmount")).ToString("#0.00")
                End If
                If Not String.IsNullOrEmpty(dsLCAmendment.Tables(0).Rows(0).Item("NewAdditionalAmount").ToString()) Then
                    uxNewAdditionalAmount.Text = Convert.ToDecimal(dsLCAmendment.Tables(0).Rows(0).Item("NewAdditionalAmount")).ToString("#0.00")
                End If
                If Not String.IsNullOrEmpty(dsLCAmendment.Tables(0).Rows(0).Item("ShipmentFrom").ToString()) Then
                    uxShipmentFrom.Text = dsLCAmendment.Tables(0).Rows(0).Item("ShipmentFrom")
                End If
                If Not String.IsNullOrEmpty(dsLCAmendment.Tables(0).Rows(0).Item("ShipmentTo").ToString()) Then
                    uxShipmentTo.Text = dsLCAmendment.Tables(0).Rows(0).Item("ShipmentTo")
                End If
                If Not String.IsNullOrEmpty(dsLCAmendment.Tables(0).Rows(0).Item("LastShipmentDate").ToString()) Then
                    uxLastShipmentDate.Text = dsLCAmendment.Tables(0).Rows(0).Item("LastShipmentDate")
                End If
                If Not String.IsNullOrEmpty(dsLCAmendment.Tables(0).Rows(0).Item("NewShipmentPeriod").ToString()) Then
                    uxNewShipmentPeriod.Text = dsLCAmendment.Tables(0).Rows(0).Item("NewShipmentPeriod")
                End If
                If Not String.IsNullOrEmpty(dsLCAmendment.Tables(0).Rows(0).Item("NewPlaceOfLoading").ToString()) Then
                    uxNewPlaceofLoading.Text = dsLCAmendment.Tables(0).Rows(0).Item("NewPlaceOfLoading")
                End If
                If Not String.IsNullOrEmpty(dsLCAmendment.Tables(0).Rows(0).Item("NewPlaceOfDischarge").ToString()) Then
                    uxNewPlaceofDischarge.Text = dsLCAmendment.Tables(0).Rows(0).Item("NewPlaceOfDischarge")
                End If
                If Not String.IsNullOrEmpty(dsLCAmendment.Tables(0).Rows(0).Item("Description").ToString()) Then
                    uxDescription.Text = dsLCAmendment.Tables(0).Rows(0).Item("Description")
                End If
                If Not String.IsNullOrEmpty(dsLCAmendment.Tables(0).Rows(0).Item("PrincipleAccountNo").ToString()) Then
                    uxPrincipleAccountNo.Text = dsLCAmendment.Tables(0).Rows(0).Item("PrincipleAccountNo")
                End If
                If Not String.IsNullOrEmpty(dsLCAmendment.Tables(0).Rows(0).Item("FeeAccountNo").ToString()) Then
                    uxFeeAccountNo.Text = dsLCAmendment.Tables(0).Rows(0).Item("FeeAccountNo")
                End If
                If Not String.IsNullOrEmpty(dsLCAmendment.Tables(0).Rows(0).Item("GoodsDescription").ToString()) Then
                    uxGoodsDescription.Text = dsLCAmendment.Tables(0).Rows(0).Item("GoodsDescription")
                End If
                ' Boolean.ToString gives "True", so only a true flag selects "1". Any other value
                ' selects "0".
                If Not String.IsNullOrEmpty(dsLCAmendment.Tables(0).Rows(0).Item("IsPartShipments").ToString()) Then
                    If dsLCAmendment.Tables(0).Rows(0).Item("IsPartShipments").ToString() = "True" Then
                        uxPartShipment.SelectedValue = "1"
                    Else
                        uxPartShipment.SelectedValue = "0"
                    End If
                End If
                If Not String.IsNullOrEmpty(dsLCAmendment.Tables(0).Rows(0).Item("IsTransshipment").ToString()) Then
                    If dsLCAmendment.Tables(0).Rows(0).Item("IsTransshipment").ToString() = "True" Then
                        ' Setting Text on a list control selects the item with that value, which
                        ' here has the same effect as SelectedValue.
                        uxTransShipment.Text = "1"
                    Else
                        uxTransShipment.Text = "0"
                    End If
                End If
                ' The "Lid" query value is HTML-encoded before it is shown in the label.
                uxLCApplicationNo.Text = HttpUtility.HtmlEncode(Request("Lid"))

            End If

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Private Sub GetAccountsByClientId()
    End Sub

#Region "Payment Doc Methods..."

    ''' <summary>
    ''' Builds a one-column string table whose column is named "PayMentDoc".
    ''' </summary>
    Private Function PayDocDataTable() As DataTable
        Dim dtTemp As DataTable = New DataTable
        Dim dc As DataColumn = New DataColumn()
        dc = New DataColumn
        dc.DataType = System.Type.GetType("System.String")
        dc.ColumnName = "PayMentDoc"
        dtTemp.Columns.Add(dc)
        Return dtTemp
    End Function

    ''' <summary>
    ''' Appends one document row and does nothing when the table is Nothing. DataTable column lookup
    ''' ignores case when only one column matches, so "PaymentDoc" finds the "PayMentDoc" column.
    ''' </summary>
    Private Sub AddPayDocRow(ByVal payDocument As String, ByVal dtTemp As DataTable)
        If dtTemp IsNot Nothing Then
            If dtTemp.Columns.Count = 0 Then
                dtTemp.Columns.Add()
            End If
            Dim dr As DataRow
            dr = dtTemp.NewRow
            dr("PaymentDoc") = payDocument
            dtTemp.Rows.Add(dr)
        End If
    End Sub

    ''' <summary>
    ''' Overwrites the row at the index stored in ViewState("Index"). That value must parse as an
    ''' integer within the row range. AcceptChanges marks the table unchanged before it is stored
    ''' back in ViewState.
    ''' </summary>
    Private Sub UpdatePayDocRow(ByVal payDocument As String, ByVal dtTemp As DataTable)
        With dtTemp
            .Rows((Integer.Parse(Me.ViewState("Index")))).Item("PaymentDoc") = payDocument
        End With
        dtTemp.AcceptChanges()
        Me.ViewState("dtTempPayDoc") = dtTemp

    End Sub

    ''' <summary>
    ''' Index is a string that is converted to Integer for RemoveAt. A row is removed only when the
    ''' stored table exists and has rows. The table, possibly Nothing, is always written back to
    ''' ViewState.
    ''' </summary>
    Public Sub DeletePayDocRow(ByVal Index As String)
        Dim dtTemp As DataTable
        dtTemp = CType(Me.ViewState("dtTempPayDoc"), DataTable)
        If dtTemp IsNot Nothing AndAlso dtTemp.Rows.Count > 0 Then
            dtTemp.Rows.RemoveAt(Index)
        End If
        Me.ViewState("dtTempPayDoc") = dtTemp
    End Sub

#End Region

#Region "Enclosure Doc Methods..."

    ''' <summary>
    ''' Builds a one-column string table named "EnclosureDoc", mirroring the payment document table.
    ''' </summary>
    Private Function EnclosureDocDataTable() As DataTable
        Dim dtTemp As DataTable = New DataTable
        Dim dc As DataColumn = New DataColumn()
        dc = New DataColumn
        dc.DataType = System.Type.GetType("System.String")
        dc.ColumnName = "EnclosureDoc"
        dtTemp.Columns.Add(dc)
        Return dtTemp
    End Function

    ''' <summary>
    ''' Appends one enclosure row and skips a Nothing table. Unlike AddPayDocRow, it does not add a
    ''' column to an empty table.
    ''' </summary>
    Private Sub AddEnclosureDocRow(ByVal enclosureDoc As String, ByVal dtTemp As DataTable)
        If dtTemp IsNot Nothing Then
            Dim dr As DataRow
            dr = dtTemp.NewRow
            dr("EnclosureDoc") = enclosureDoc
            dtTemp.Rows.Add(dr)
        End If
    End Sub

    ''' <summary>
    ''' Uses the same index rule as UpdatePayDocRow, under the ViewState key "dtTempEnclosureDoc".
    ''' </summary>
    Private Sub UpdateEnclosureDocRow(ByVal enclosureDoc As String, ByVal dtTemp As DataTable)
        With dtTemp
            .Rows((Integer.Parse(Me.ViewState("Index")))).Item("EnclosureDoc") = enclosureDoc
        End With
        dtTemp.AcceptChanges()
        Me.ViewState("dtTempEnclosureDoc") = dtTemp

    End Sub

    ''' <summary>
    ''' Uses the same removal rule as DeletePayDocRow, under the enclosure ViewState key.
    ''' </summary>
    Public Sub DeleteEnclosureDocRow(ByVal Index As String)
        Dim dtTemp As DataTable
        dtTemp = CType(Me.ViewState("dtTempEnclosureDoc"), DataTable)
        If dtTemp IsNot Nothing AndAlso dtTemp.Rows.Count > 0 Then
            dtTemp.Rows.RemoveAt(Index)
        End If
        Me.ViewState("dtTempEnclosureDoc") = dtTemp
    End Sub

#End Region

    ''' <summary>
    ''' Prefills a new amendment from the LC application named by "id", which also becomes
    ''' uxSystemID. Each field is set to the loaded value or cleared when empty. The Amount column
    ''' fills both the original and the new LC amount, so the new amount starts equal to the
    ''' original. A result with no rows throws, and the exception goes back to Initialize.
    ''' </summary>
    Private Sub LoadByGrid()
        Try
            uxSystemID.Text = Request("id")
            Dim objClient As New MelleLio.WsHelpDesk.Proxy.RequestClient
            Dim ds As DataSet = objClient.Load_ByGrid(Request("id"), Pelravia.Bank.SessionHelper.SelectedAccountOrgElementId)
            If ds IsNot Nothing Then
                ' A loaded application is what makes saving possible. Clear disables Save again.
                uxSave.Enabled = True
                If Not String.IsNullOrEmpty(ds.Tables(0).Rows(0).Item("LCReferenceNo").ToString()) Then
                    uxReferenceNo.Text = ds.Tables(0).Rows(0).Item("LCReferenceNo")
                Else
                    uxReferenceNo.Text = String.Empty
                End If
                If Not String.IsNullOrEmpty(ds.Tables(0).Rows(0).Item("LCExpiryDate").ToString()) Then
                    uxLCExpiryDateNew.Text = ds.Tables(0).Rows(0).Item("LCExpiryDate")
                Else
                    uxLCExpiryDateNew.Text = String.Empty
                End If
                If Not String.IsNullOrEmpty(ds.Tables(0).Rows(0).Item("CurrencyCode").ToString()) Then
                    uxCurrencyCode.Text = ds.Tables(0).Rows(0).Item("CurrencyCode")
                Else
                    uxCurrencyCode.Text = String.Empty
                End If
                If Not String.IsNullOrEmpty(ds.Tables(0).Rows(0).Item("LCDate").ToString()) Then
                    uxIssueDate.Text = ds.Tables(0).Rows(0).Item("LCDate")
                Else
                    uxIssueDate.Text = String.Empty
                End If
                If Not String.IsNullOrEmpty(ds.Tables(0).Rows(0).Item("Amount").ToString()) Then
                    uxOriginalLCAmount.Text = Convert.ToDecimal(ds.Tables(0).Rows(0).Item("Amount")).ToString("#0.00")
                Else
                    uxOriginalLCAmount.Text = String.Empty
                End If
                If Not String.IsNullOrEmpty(ds.Tables(0).Rows(0).Item("Amount").ToString()) Then
                    uxNewLCAmount.Text = Convert.ToDecimal(ds.Tables(0).Rows(0).Item("Amount")).ToString("#0.00")
                Else
                    uxNewLCAmount.Text = String.Empty
                End If
                If Not String.IsNullOrEmpty(ds.Tables(0).Rows(0).Item("LCDate").ToString()) Then
                    uxIssueDate.Text = ds.Tables(0).Rows(0).Item("LCDate")
                Else
                    uxIssueDate.Text = String.Empty
                End If
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' Treats the entered period as a number of days and adds it to the server's current date, not
    ''' _workingDate. The result is formatted as dd-MMM-yyyy. For example, entering 30 sets the date
    ''' 30 days from today. Text that is not an integer throws FormatException, which shows as a
    ''' message.
    ''' </summary>
    Protected Sub uxNewShipmentPeriod_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles uxNewShipmentPeriod.TextChanged
        Try
            uxLastShipmentDate.Text = DateTime.Now.AddDays(Integer.Parse(uxNewShipmentPeriod.Text)).ToString("dd-MMM-yyyy")

        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Returns True when a check fails, so callers exit on True. The three checks run in order, and
    ''' the first failure shows its message, focuses the field and returns. Each check runs only
    ''' when both of its fields are filled, and equal values pass. For example, a new LC amount of
    ''' 1000 with an additional amount of 1200 fails. An additional amount of 1000 passes. Parse
    ''' errors are rethrown to the caller's Catch.
    ''' </summary>
    Private Function CheckValidation() As Boolean
        Dim value As Boolean = False
        Try
            If Not uxNewExpiryDate.Text.Equals(String.Empty) And Not uxAmendmentDate.Text.Equals(String.Empty) Then
                Dim result As Integer = Date.Compare(Convert.ToDateTime(uxNewExpiryDate.Text), Convert.ToDateTime(uxAmendmentDate.Text))
                If result < 0 Then
                    MessageBox.Show("Amendment Date should be less than New Expiry Date.")
                    uxAmendmentDate.Focus()
                    value = True
                    Return value
                End If
            End If
            If Not uxNewExpiryDate.Text.Equals(String.Empty) And Not uxLastShipmentDate.Text.Equals(String.Empty) Then
                Dim result As Integer = Date.Compare(Convert.ToDateTime(uxNewExpiryDate.Text), Convert.ToDateTime(uxLastShipmentDate.Text))
                If result < 0 Then
                    MessageBox.Show("ShipmentDate Date should be less than New Expiry Date.")
                    uxLastShipmentDate.Focus()
                    value = True
                    Return value
                End If
            End If
            If Not uxNewLCAmount.Text.Equals(String.Empty) And Not uxNewAdditionalAmount.Text.Equals(String.Empty) Then
                If Convert.ToDouble(uxNewLCAmount.Text) < Convert.ToDouble(uxNewAdditionalAmount.Text) Then
                    MessageBox.Show("New Additional Amount should be less than  New LC Amount.")
                    uxNewAdditionalAmount.Focus()
                    value = True
                    Return value
                End If
            End If
        Catch ex As Exception
            Throw ex
        End Try
        Return value
    End Function

#Region "Product Menu Methods..."

    ''' <summary>
    ''' Each product radio sends the user to its own amendment page. The "?" with nothing after it
    ''' drops the current query values, so the target page opens fresh.
    ''' </summary>
    Protected Sub uxLC_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles uxLC.CheckedChanged
        Response.Redirect("~/LCAmendment.aspx?")
    End Sub

    Protected Sub uxSG_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles uxSG.CheckedChanged
        Response.Redirect("~/SG/SGAmendment.aspx?")
    End Sub

    Protected Sub uxBG_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles uxBG.CheckedChanged
        Response.Redirect("~/BG/BGAmendment.aspx?")
    End Sub
    ''' <summary>
    ''' The radios are enabled on a blank new-entry form, by Clear and Initialize's new-entry
    ''' branch, and by Back when no amendment is open.
    ''' </summary>
    Protected Sub EnableMenuRadio()

        uxLC.Enabled = True
        uxSG.Enabled = True
        uxBG.Enabled = True

    End Sub

    ''' <summary>
    ''' The radios are locked while the search list or an existing amendment is shown.
    ''' </summary>
    Protected Sub DisableMenuRadio()
        uxLC.Enabled = False
        uxSG.Enabled = False
        uxBG.Enabled = False

    End Sub

#End Region

End Class
