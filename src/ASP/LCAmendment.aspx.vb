Imports System.Globalization
Imports System.Web.UI
Imports System.Web.UI.WebControls

Namespace ASP

    ''' <summary>
    ''' Defines the LCAmendment.aspx page on top of LC_LCAmendment. New fills the shared resource
    ''' state once, FrameworkInitialize builds the whole control tree, and __RenderContent1 writes
    ''' the content area around it. IRequiresSessionState gives the page read and write access to
    ''' session state.
    ''' </summary>
    <System.Runtime.CompilerServices.CompilerGlobalScope()> _
    Public Class lcamendment_aspx
        Inherits Global.LC_LCAmendment
        Implements System.Web.SessionState.IRequiresSessionState

        ''' <summary>
        ''' Guard for the one-time fill in New. Once set, it stays True for the life of the
        ''' application domain, so later instances skip the resource read and the dependency list.
        ''' </summary>
        Private Shared __initialized As Boolean
        ''' <summary>
        ''' Holds the object returned by ReadStringResource. CreateResourceBasedLiteralControl and
        ''' WriteUTF8ResourceString read HTML from it by start and length after FrameworkInitialize
        ''' passes it to SetStringResourcePointer.
        ''' </summary>
        Private Shared __stringResource As Object
        ''' <summary>
        ''' Wrapped form of the twelve paths listed in New. FrameworkInitialize registers it on each
        ''' instance through AddWrappedFileDependencies.
        ''' </summary>
        Private Shared __fileDependencies As Object

        <System.Diagnostics.DebuggerNonUserCode()> _
        Public Sub New()
            MyBase.New()
            ' The application-relative path this page reports as its own location.
            Me.AppRelativeVirtualPath = "~/LCAmendment.aspx"
            ' Shared state is filled once per application domain by the first instance. Later
            ' instances reuse the same resource and dependency list.
            If Not __initialized Then
                ' Read before the dependency list. It must exist before any instance reaches
                ' FrameworkInitialize, which hands it to SetStringResourcePointer.
                __stringResource = Me.ReadStringResource()
                ' A VB array bound is the upper index, so (11) holds twelve paths, indexes 0 to
                ' 11. A change to any of these files makes the page rebuild.
                Dim dependencies(11) As String
                dependencies(0) = "~/UserControls/TradeFinanceGrid.ascx.vb"
                dependencies(1) = "~/UserControls/VerticalMenu.ascx"
                dependencies(2) = "~/UserControls/VerticalMenu.ascx.vb"
                dependencies(3) = "~/HelpDesk.master"
                dependencies(4) = "~/UserControls/HorizontalMenu.ascx"
                dependencies(5) = "~/UserControls/TradeFinanceGrid.ascx"
                dependencies(6) = "~/UserControls/HorizontalMenu.ascx.vb"
                dependencies(7) = "~/LCAmendment.aspx"
                dependencies(8) = "~/HelpDesk.master.vb"
                dependencies(9) = "~/UserControls/PELRAVIADatePicker.ascx.vb"
                dependencies(10) = "~/LCAmendment.aspx.vb"
                dependencies(11) = "~/UserControls/PelraviaDatePicker.ascx"
                ' Converts the path array into the form that AddWrappedFileDependencies takes.
                ' Only the wrapped result is kept in the shared field.
                __fileDependencies = Me.GetWrappedFileDependencies(dependencies)
                ' Set last, after both shared values are assigned, so a True flag means both are
                ' ready.
                __initialized = True
            End If
            ' ScriptTimeout counts seconds, so 30000000 is about 347 days. It is set on the shared
            ' Server object on every construction, not only on the first one.
            Me.Server.ScriptTimeout = 30000000
        End Sub

        ''' <summary>
        ''' Returning False means handlers are not wired up by method name, such as Page_Load. Each
        ''' event handler must be attached explicitly.
        ''' </summary>
        Protected Overrides ReadOnly Property SupportAutoEvents() As Boolean
            Get
                Return False
            End Get
        End Property

        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Function __BuildControluxLC() As RadioButton
            Dim ctrl As New RadioButton()
            ' Each builder stores its control in the matching field before configuring it. Code in
            ' LC_LCAmendment reaches the control through that field.
            Me.uxLC = ctrl
            ' Makes this page the control's template owner, so paths and expressions on the
            ' control resolve against the page.
            ctrl.TemplateControl = Me
            ' The theme's default RadioButton skin is applied before the explicit values below, so
            ' the values set here override the skin.
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.AutoPostBack = True
            ' All three product buttons share GroupName "Product", so checking one clears the
            ' others. AutoPostBack sends each change to the server at once.
            ctrl.GroupName = "Product"
            ctrl.ID = "uxLC"
            ' uxLC starts checked, which makes Letter Of Credit the default product.
            ctrl.Checked = True
            ctrl.Text = "Letter Of Credit"
            ctrl.Font.Bold = True
            Return ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Function __BuildControluxSG() As RadioButton
            Dim ctrl As New RadioButton()
            Me.uxSG = ctrl
            ctrl.TemplateControl = Me
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.AutoPostBack = True
            ' Same group name as uxLC and uxBG. A different value would let two products be
            ' checked at once.
            ctrl.GroupName = "Product"
            ctrl.ID = "uxSG"
            ctrl.Font.Bold = True
            ctrl.Text = "Shipping Guarantee"
            Return ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Function __BuildControluxBG() As RadioButton
            Dim ctrl As New RadioButton()
            Me.uxBG = ctrl
            ctrl.TemplateControl = Me
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.AutoPostBack = True
            ctrl.GroupName = "Product"
            ctrl.ID = "uxBG"
            ctrl.Font.Bold = True
            ' No Checked value is set, so this button starts clear while uxLC holds the default.
            ctrl.Text = "Bank Guarantee"
            Return ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Function __BuildControluxValidationSummary() As ValidationSummary
            Dim ctrl As New ValidationSummary()
            Me.uxValidationSummary = ctrl
            ctrl.TemplateControl = Me
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "uxValidationSummary"
            ' List mode shows each failed validator's ErrorMessage on its own line. HeaderText is
            ' left empty, so no heading appears above the list.
            ctrl.DisplayMode = ValidationSummaryDisplayMode.List
            ctrl.Font.Bold = True
            ctrl.Font.Size = FontUnit.Medium
            ' Red, bold, medium text matches the other bold captions on the form while marking
            ' errors.
            ctrl.ForeColor = System.Drawing.Color.Red
            Return ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Function __BuildControlTradeFinanceGrid() As Global.ASP.usercontrols_tradefinancegrid_ascx
            Dim ctrl As New Global.ASP.usercontrols_tradefinancegrid_ascx()
            Me.TradeFinanceGrid = ctrl
            ' Gives the user control this page and builds its own content now, before it is placed
            ' first in uxMainView.
            ctrl.InitializeAsUserControl(Me.Page)
            ctrl.ID = "TradeFinanceGrid"
            Return ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Function __BuildControluxlLCApplicationId() As Label
            Dim ctrl As New Label()
            Me.uxlLCApplicationId = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "uxlLCApplicationId"
            ctrl.Font.Bold = True
            ' Caption shown to the left of uxLCApplicationNo. The two are separated only by a
            ' plain cell break.
            ctrl.Text = "Letter of Credit Application Number :"
            Return ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Function __BuildControluxLCApplicationNo() As Label
            ' Has no text of its own here, so it renders empty until its Text is assigned.
            Dim ctrl As New Label()
            Me.uxLCApplicationNo = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "uxLCApplicationNo"
            ctrl.Font.Bold = True
            Return ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Function __BuildControluxSystemID() As TextBox
            Dim ctrl As New TextBox()
            Me.uxSystemID = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.CssClass = "input"
            ctrl.ID = "uxSystemID"
            ' Although the box is disabled, a value put in by code can be up to 100 characters
            ' long in the rendered maxlength attribute.
            ctrl.MaxLength = 100
            ' The box is disabled, so staff cannot type the ID. uxvSystemID fails while it is
            ' empty, which blocks validating postbacks such as Save and Update until a selected
            ' record supplies a value.
            ctrl.Enabled = False
            ctrl.Font.Bold = True
            Return ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Function __BuildControluxvSystemID() As RequiredFieldValidator
            Dim ctrl As New RequiredFieldValidator()
            Me.uxvSystemID = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "uxvSystemID"
            ' Resolved by ID from the validator's naming container. Renaming uxSystemID means this
            ' string must change with it.
            ctrl.ControlToValidate = "uxSystemID"
            ' Display None keeps the message out of the field's cell; it appears only in
            ' uxValidationSummary.
            ctrl.Display = ValidatorDisplay.None
            ' This message shows only through uxValidationSummary, because Display is None.
            ctrl.ErrorMessage = "Select the record from LC Application Details List."
            Return ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Function __BuildControluxReferenceNo() As TextBox
            Dim ctrl As New TextBox()
            Me.uxReferenceNo = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.CssClass = "input"
            ctrl.ID = "uxReferenceNo"
            ' For a single-line box, 250 is rendered as the input's maxlength, so the browser
            ' stops typing at 250 characters.
            ctrl.MaxLength = 250
            ctrl.Width = New Unit(200.0R, UnitType.Pixel)
            Return ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Function __BuildControluxLCExpiryDateNew() As Global.ASP.usercontrols_tssipldatepicker_ascx
            Dim ctrl As New Global.ASP.usercontrols_tssipldatepicker_ascx()
            Me.uxLCExpiryDateNew = ctrl
            ' No ErrorMessage or RequiredField is set here, unlike uxNewExpiryDate, so this picker
            ' keeps the date control's own defaults.
            ctrl.InitializeAsUserControl(Me.Page)
            ctrl.ID = "uxLCExpiryDateNew"
            Return ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Function __BuildControluxCurrencyCode() As TextBox
            Dim ctrl As New TextBox()
            Me.uxCurrencyCode = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.CssClass = "input"
            ctrl.ID = "uxCurrencyCode"
            ' Rendered as a maxlength of 100 on the input.
            ctrl.MaxLength = 100
            Return ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Function __BuildControluxIssueDate() As Global.ASP.usercontrols_tssipldatepicker_ascx
            Dim ctrl As New Global.ASP.usercontrols_tssipldatepicker_ascx()
            Me.uxIssueDate = ctrl
            ' Configured like uxLCExpiryDateNew, with no required flag or message of its own.
            ctrl.InitializeAsUserControl(Me.Page)
            ctrl.ID = "uxIssueDate"
            Return ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Function __BuildControluxNewExpiryDate() As Global.ASP.usercontrols_tssipldatepicker_ascx
            Dim ctrl As New Global.ASP.usercontrols_tssipldatepicker_ascx()
            Me.uxNewExpiryDate = ctrl
            ctrl.InitializeAsUserControl(Me.Page)
            ctrl.ID = "uxNewExpiryDate"
            ' ErrorMessage and RequiredField are set together. uxAmendmentDate and
            ' uxLastShipmentDate follow the same pattern with their own messages.
            ctrl.ErrorMessage = "Select New Expiry Date."
            ctrl.RequiredField = True
            Return ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Function __BuildControluxAmendmentDate() As Global.ASP.usercontrols_tssipldatepicker_ascx
            Dim ctrl As New Global.ASP.usercontrols_tssipldatepicker_ascx()
            Me.uxAmendmentDate = ctrl
            ctrl.InitializeAsUserControl(Me.Page)
            ctrl.ID = "uxAmendmentDate"
            ctrl.ErrorMessage = "Select Amendment Date."
            ctrl.RequiredField = True
            Return ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Function __BuildControluxOriginalLCAmount() As TextBox
            Dim ctrl As New TextBox()
            ' Carries no keypress mask or MaxLength, unlike the increment, decrease, new and
            ' additional amount boxes. The cal and cal1 scripts still look it up by ClientID.
            Me.uxOriginalLCAmount = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.CssClass = "input"
            ctrl.ID = "uxOriginalLCAmount"
            Return ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Function __BuildControluxIncrementLCAmount() As TextBox
            Dim ctrl As New TextBox()
            Me.uxIncrementLCAmount = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.CssClass = "input"
            ctrl.ID = "uxIncrementLCAmount"
            ' The key is dropped when MaskMoney returns false. The cal function is written out by
            ' __RenderContent1 with this box's ClientID.
            CType(ctrl, IAttributeAccessor).SetAttribute("onKeyPress", "return MaskMoney(event);")
            ' OnChange fires in the browser when the box loses focus after its value changed.
            ' Typing alone does not call cal.
            CType(ctrl, IAttributeAccessor).SetAttribute("OnChange", "cal();")
            Return ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Function __BuildControluxDecreaseLCAmount() As TextBox
            Dim ctrl As New TextBox()
            Me.uxDecreaseLCAmount = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.CssClass = "input"
            ctrl.ID = "uxDecreaseLCAmount"
            CType(ctrl, IAttributeAccessor).SetAttribute("onKeyPress", "return MaskMoney(event);")
            ' Calls cal1 rather than cal. Both functions are written in __RenderContent1 and look
            ' up the same four boxes.
            CType(ctrl, IAttributeAccessor).SetAttribute("OnChange", "cal1();")
            Return ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Function __BuildControluxNewLCAmount() As TextBox
            Dim ctrl As New TextBox()
            Me.uxNewLCAmount = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.CssClass = "input"
            ctrl.ID = "uxNewLCAmount"
            ' ReadOnly False keeps posted edits. A read-only TextBox ignores changes sent back
            ' from the browser.
            ctrl.ReadOnly = False
            ' This box has the money mask but no OnChange. Editing it directly does not run cal or
            ' cal1.
            CType(ctrl, IAttributeAccessor).SetAttribute("onKeyPress", "return MaskMoney(event);")
            Return ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Function __BuildControluxNewAdditionalAmount() As TextBox
            Dim ctrl As New TextBox()
            Me.uxNewAdditionalAmount = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.CssClass = "input"
            ctrl.ID = "uxNewAdditionalAmount"
            ' Same money mask as the other amount boxes. It is not one of the four boxes the cal
            ' scripts look up.
            CType(ctrl, IAttributeAccessor).SetAttribute("onKeyPress", "return MaskMoney(event);")
            Return ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Function __BuildControluxShipmentFrom() As TextBox
            Dim ctrl As New TextBox()
            Me.uxShipmentFrom = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.CssClass = "input"
            ctrl.ID = "uxShipmentFrom"
            ' Limited to 50 characters, the same as uxShipmentTo and the two place fields.
            ctrl.MaxLength = 50
            Return ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Function __BuildControluxShipmentTo() As TextBox
            Dim ctrl As New TextBox()
            Me.uxShipmentTo = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.CssClass = "input"
            ctrl.ID = "uxShipmentTo"
            ctrl.MaxLength = 50
            Return ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Function __BuildControluxNewShipmentPeriod() As TextBox
            Dim ctrl As New TextBox()
            Me.uxNewShipmentPeriod = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.CssClass = "input"
            ctrl.ID = "uxNewShipmentPeriod"
            ' MaskNumeric is named here only as a string. As with MaskMoney, the key is dropped
            ' when it returns false.
            CType(ctrl, IAttributeAccessor).SetAttribute("onKeyPress", "return MaskNumeric(event);")
            ' Limited to five characters. AutoPostBack posts when the text changes and focus
            ' leaves the box.
            ctrl.MaxLength = 5
            ctrl.AutoPostBack = True
            Return ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Function __BuildControluxLastShipmentDate() As Global.ASP.usercontrols_tssipldatepicker_ascx
            Dim ctrl As New Global.ASP.usercontrols_tssipldatepicker_ascx()
            Me.uxLastShipmentDate = ctrl
            ctrl.InitializeAsUserControl(Me.Page)
            ctrl.ID = "uxLastShipmentDate"
            ctrl.ErrorMessage = "Select Shipment Date."
            ' The third picker with RequiredField True. Its message joins the others in
            ' uxValidationSummary when validation fails.
            ctrl.RequiredField = True
            Return ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Function __BuildControluxNewPlaceofLoading() As TextBox
            Dim ctrl As New TextBox()
            Me.uxNewPlaceofLoading = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.CssClass = "input"
            ctrl.ID = "uxNewPlaceofLoading"
            ctrl.MaxLength = 50
            Return ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Function __BuildControluxNewPlaceofDischarge() As TextBox
            Dim ctrl As New TextBox()
            Me.uxNewPlaceofDischarge = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.CssClass = "input"
            ctrl.ID = "uxNewPlaceofDischarge"
            ctrl.MaxLength = 50
            Return ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Function __BuildControl__control3() As ListItem
            Dim item As New ListItem()
            item.Text = "Permited"
            ' "1" is preselected; "0" is the other choice. The same pair is built for
            ' uxTransShipment.
            item.Selected = True
            item.Value = "1"
            Return item
        End Function

        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Function __BuildControl__control4() As ListItem
            Dim item As New ListItem()
            item.Text = "Not Permited"
            item.Value = "0"
            Return item
        End Function

        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Sub __BuildControl__control2(ByVal __ctrl As ListItemCollection)
            ' Adds Permited first and Not Permited second, so index 0 holds value "1" and index 1
            ' holds value "0".
            __ctrl.Add(Me.__BuildControl__control3())
            __ctrl.Add(Me.__BuildControl__control4())
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Function __BuildControluxPartShipment() As RadioButtonList
            Dim ctrl As New RadioButtonList()
            Me.uxPartShipment = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "uxPartShipment"
            ' Horizontal places the two choices side by side rather than one per line.
            ctrl.RepeatDirection = RepeatDirection.Horizontal
            ' Items are added after the ID and direction are set. The list starts with value "1"
            ' selected.
            Me.__BuildControl__control2(ctrl.Items)
            Return ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Function __BuildControl__control6() As ListItem
            Dim item As New ListItem()
            item.Text = "Permited"
            item.Selected = True
            item.Value = "1"
            Return item
        End Function

        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Function __BuildControl__control7() As ListItem
            Dim item As New ListItem()
            item.Text = "Not Permited"
            item.Value = "0"
            Return item
        End Function

        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Sub __BuildControl__control5(ByVal __ctrl As ListItemCollection)
            ' Same two items and order as uxPartShipment's list: "1" at index 0 and "0" at index
            ' 1.
            __ctrl.Add(Me.__BuildControl__control6())
            __ctrl.Add(Me.__BuildControl__control7())
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Function __BuildControluxTransShipment() As RadioButtonList
            Dim ctrl As New RadioButtonList()
            Me.uxTransShipment = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "uxTransShipment"
            ctrl.RepeatDirection = RepeatDirection.Horizontal
            Me.__BuildControl__control5(ctrl.Items)
            Return ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Function __BuildControluxGoodsDescription() As TextBox
            Dim ctrl As New TextBox()
            Me.uxGoodsDescription = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.CssClass = "input"
            ctrl.ID = "uxGoodsDescription"
            ' 50 by 300 pixels, the same size as uxDescription.
            ctrl.Height = New Unit(50.0R, UnitType.Pixel)
            ctrl.MaxLength = 250
            ctrl.TextMode = TextBoxMode.MultiLine
            ctrl.Width = New Unit(300.0R, UnitType.Pixel)
            Return ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Function __BuildControluxDescription() As TextBox
            Dim ctrl As New TextBox()
            Me.uxDescription = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.CssClass = "input"
            ctrl.ID = "uxDescription"
            ctrl.Height = New Unit(50.0R, UnitType.Pixel)
            ctrl.MaxLength = 100
            ctrl.TextMode = TextBoxMode.MultiLine
            ctrl.Width = New Unit(300.0R, UnitType.Pixel)
            ' MaxLength is not rendered for a MultiLine TextBox, so the 100-character limit does
            ' not reach the browser through this property alone. The keypress hook calls the
            ' client MaxLength function instead.
            CType(ctrl, IAttributeAccessor).SetAttribute("onKeyPress", "return MaxLength(event);")
            Return ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Function __BuildControluxPrincipleAccountNo() As TextBox
            Dim ctrl As New TextBox()
            Me.uxPrincipleAccountNo = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.CssClass = "input"
            ctrl.ID = "uxPrincipleAccountNo"
            ' Both account number boxes allow at most 15 characters.
            ctrl.MaxLength = 15
            Return ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Function __BuildControluxFeeAccountNo() As TextBox
            Dim ctrl As New TextBox()
            Me.uxFeeAccountNo = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.CssClass = "input"
            ctrl.ID = "uxFeeAccountNo"
            ctrl.MaxLength = 15
            Return ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Function __BuildControluxPass() As Button
            Dim ctrl As New Button()
            Me.uxPass = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "uxPass"
            ctrl.CssClass = "submit"
            ' Label text reads Authorize while the field and ID are uxPass.
            ctrl.Text = "Authorize"
            ctrl.Width = New Unit(75.0R, UnitType.Pixel)
            ' Authorize, Delete, Search and Cancel skip validation, so they post back even when
            ' required dates or the system ID are empty. Authorize starts hidden.
            ctrl.CausesValidation = False
            ctrl.Visible = False
            Return ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Function __BuildControluxSave() As Button
            Dim ctrl As New Button()
            Me.uxSave = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "uxSave"
            ' All six action buttons share the submit class and a 75-pixel width.
            ctrl.CssClass = "submit"
            ctrl.Text = "Save"
            ctrl.Width = New Unit(75.0R, UnitType.Pixel)
            ' Save starts disabled. Update stays enabled and, like Save, runs all validators
            ' before posting.
            ctrl.Enabled = False
            Return ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Function __BuildControluxUpdate() As Button
            Dim ctrl As New Button()
            Me.uxUpdate = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "uxUpdate"
            ctrl.CssClass = "submit"
            ctrl.Text = "Update"
            ctrl.Width = New Unit(75.0R, UnitType.Pixel)
            ' CausesValidation stays at its default True here.
            Return ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Function __BuildControluxDelete() As Button
            Dim ctrl As New Button()
            Me.uxDelete = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "uxDelete"
            ctrl.CssClass = "submit"
            ctrl.Text = "Delete"
            ctrl.Width = New Unit(75.0R, UnitType.Pixel)
            ctrl.CausesValidation = False
            Return ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Function __BuildControluxSearch() As Button
            Dim ctrl As New Button()
            Me.uxSearch = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "uxSearch"
            ctrl.CssClass = "submit"
            ctrl.Text = "Search"
            ctrl.Width = New Unit(75.0R, UnitType.Pixel)
            ' Search skips validation, so a search can be started with the form's required fields
            ' still empty.
            ctrl.CausesValidation = False
            Return ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Function __BuildControluxCancel() As Button
            Dim ctrl As New Button()
            Me.uxCancel = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "uxCancel"
            ctrl.CssClass = "submit"
            ctrl.Text = "Cancel"
            ctrl.Width = New Unit(75.0R, UnitType.Pixel)
            ctrl.CausesValidation = False
            Return ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Function __BuildControluxMainView() As View
            Dim ctrl As New View()
            Me.uxMainView = ctrl
            ctrl.ID = "uxMainView"
            ' Children are added in page order. Each resource literal is the HTML between two
            ' controls, read from the string resource at (start, length). The starts chain: 0 +
            ' 541 = 541, 541 + 503 = 1044, and so on up to 14035 + 362 = 14397, where
            ' __RenderContent1 continues.
            Dim parser As IParserAccessor = ctrl
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(0, 541, True))
            parser.AddParsedSubObject(Me.__BuildControlTradeFinanceGrid())
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(541, 503, True))
            parser.AddParsedSubObject(Me.__BuildControluxlLCApplicationId())
            ' Short whitespace and cell tags are plain literals. Only the longer HTML runs come
            ' from the string resource.
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                </td>" & vbCrLf & "                                <td>" & vbCrLf & "                                    "))
            parser.AddParsedSubObject(Me.__BuildControluxLCApplicationNo())
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(1044, 832, True))
            parser.AddParsedSubObject(Me.__BuildControluxSystemID())
            ' Only whitespace separates the system ID box from its validator, so both sit in the
            ' same table cell.
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                        "))
            parser.AddParsedSubObject(Me.__BuildControluxvSystemID())
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(1876, 451, True))
            parser.AddParsedSubObject(Me.__BuildControluxReferenceNo())
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(2327, 421, True))
            parser.AddParsedSubObject(Me.__BuildControluxLCExpiryDateNew())
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(2748, 419, True))
            parser.AddParsedSubObject(Me.__BuildControluxCurrencyCode())
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(3167, 417, True))
            parser.AddParsedSubObject(Me.__BuildControluxIssueDate())
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(3584, 460, True))
            parser.AddParsedSubObject(Me.__BuildControluxNewExpiryDate())
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(4044, 459, True))
            parser.AddParsedSubObject(Me.__BuildControluxAmendmentDate())
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(4503, 936, True))
            parser.AddParsedSubObject(Me.__BuildControluxOriginalLCAmount())
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(5439, 437, True))
            parser.AddParsedSubObject(Me.__BuildControluxIncrementLCAmount())
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(5876, 437, True))
            parser.AddParsedSubObject(Me.__BuildControluxDecreaseLCAmount())
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(6313, 432, True))
            parser.AddParsedSubObject(Me.__BuildControluxNewLCAmount())
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(6745, 440, True))
            parser.AddParsedSubObject(Me.__BuildControluxNewAdditionalAmount())
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(7185, 921, True))
            parser.AddParsedSubObject(Me.__BuildControluxShipmentFrom())
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(8106, 329, True))
            parser.AddParsedSubObject(Me.__BuildControluxShipmentTo())
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(8435, 431, True))
            parser.AddParsedSubObject(Me.__BuildControluxNewShipmentPeriod())
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(8866, 369, True))
            parser.AddParsedSubObject(Me.__BuildControluxLastShipmentDate())
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(9235, 423, True))
            parser.AddParsedSubObject(Me.__BuildControluxNewPlaceofLoading())
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(9658, 339, True))
            parser.AddParsedSubObject(Me.__BuildControluxNewPlaceofDischarge())
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(9997, 458, True))
            parser.AddParsedSubObject(Me.__BuildControluxPartShipment())
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(10455, 330, True))
            parser.AddParsedSubObject(Me.__BuildControluxTransShipment())
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(10785, 935, True))
            parser.AddParsedSubObject(Me.__BuildControluxGoodsDescription())
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(11720, 933, True))
            parser.AddParsedSubObject(Me.__BuildControluxDescription())
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(12653, 948, True))
            parser.AddParsedSubObject(Me.__BuildControluxPrincipleAccountNo())
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(13601, 434, True))
            parser.AddParsedSubObject(Me.__BuildControluxFeeAccountNo())
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(14035, 362, True))
            ' The six action buttons follow, separated only by whitespace literals, so they render
            ' side by side in one cell: Authorize, Save, Update, Delete, Search, Cancel.
            parser.AddParsedSubObject(Me.__BuildControluxPass())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        "))
            parser.AddParsedSubObject(Me.__BuildControluxSave())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        "))
            parser.AddParsedSubObject(Me.__BuildControluxUpdate())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        "))
            parser.AddParsedSubObject(Me.__BuildControluxDelete())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        "))
            parser.AddParsedSubObject(Me.__BuildControluxSearch())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        "))
            parser.AddParsedSubObject(Me.__BuildControluxCancel())
            ' Closes the button cell, adds an empty bg2 row, and ends the table and its div.
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                    </td>" & vbCrLf & "                </tr>" & vbCrLf & "                <tr class=""bg2"">" & vbCrLf & "                    <td class=""bold"" style=""border:0;"">" & vbCrLf & "                    </td>" & vbCrLf & "                </tr>" & vbCrLf & "            </table>" & vbCrLf & "            </div>" & vbCrLf & "        "))
            Return ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Function __BuildControl__control11() As DataBoundLiteralControl
            ' Five static pieces alternate with four bound values: static 0, bound 0, static 1,
            ' bound 1, up to static 4. The result is a select link carrying selectid =
            ' LCAmendmentId, Source, MenuCaption and LId = LCApplicationId.
            Dim literal As New DataBoundLiteralControl(5, 4)
            literal.TemplateControl = Me
            ' Static piece 0 opens the href with openmode=select, and piece 4 closes the quote and
            ' wraps the grid_select image. For a row with LCAmendmentId 7 and LCApplicationId 3,
            ' the link reads
            ' LCAmendment.aspx?openmode=select&selectid=7&Source=…&MenuCaption=…&LId=3.
            literal.SetStaticString(0, vbCrLf & "                                        <a href='LCAmendment.aspx?openmode=select&selectid=")
            literal.SetStaticString(1, "&Source=")
            literal.SetStaticString(2, "&MenuCaption=")
            literal.SetStaticString(3, "&LId=")
            literal.SetStaticString(4, "'>" & vbCrLf & "                                            <img alt=""select"" src=""App_Themes/bank_theme1/Images/grid_select.gif"" />" & vbCrLf & "                                        </a>" & vbCrLf & "                                    ")
            ' The four bound strings are set only when DataBinding fires for this literal, which
            ' happens when the grid binds its rows.
            AddHandler literal.DataBinding, AddressOf Me.__DataBind__control11
            Return literal
        End Function

        ''' <summary>
        ''' Fills bound slots 0 to 3 in order. Slot n is written between static pieces n and n+1, so
        ''' the slot order must match the query string order.
        ''' </summary>
        Public Sub __DataBind__control11(ByVal sender As Object, ByVal e As System.EventArgs)
            Dim target As DataBoundLiteralControl = CType(sender, DataBoundLiteralControl)
            ' Eval reads the current grid row's data item during binding. A row whose item lacks
            ' LCAmendmentId or LCApplicationId throws here.
            target.SetDataBoundString(0, System.Convert.ToString(Me.Eval("LCAmendmentId"), CultureInfo.CurrentCulture))
            ' Source and MenuCaption are echoed from the current request. URL encoding keeps an &
            ' or = inside them from splitting the query string. Attribute encoding keeps the value
            ' inside the single-quoted href.
            target.SetDataBoundString(1, System.Web.HttpUtility.HtmlAttributeEncode(System.Web.HttpUtility.UrlEncode(System.Convert.ToString(Request("Source"), CultureInfo.CurrentCulture))))
            ' A missing MenuCaption or Source gives Nothing from Request. Convert.ToString turns
            ' that into an empty string, so the parameter is written with no value.
            target.SetDataBoundString(2, System.Web.HttpUtility.HtmlAttributeEncode(System.Web.HttpUtility.UrlEncode(System.Convert.ToString(Request("MenuCaption"), CultureInfo.CurrentCulture))))
            ' Convert.ToString gives an empty string for a DBNull row value, which leaves LId=
            ' with no value in the link.
            target.SetDataBoundString(3, System.Convert.ToString(Me.Eval("LCApplicationId"), CultureInfo.CurrentCulture))
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Sub __BuildControl__control10(ByVal __ctrl As Control)
            Dim parser As IParserAccessor = __ctrl
            ' Runs once for each grid row when the item template is instantiated, so each row gets
            ' its own select link.
            parser.AddParsedSubObject(Me.__BuildControl__control11())
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Sub __BuildControl__control12(ByVal __ctrl As TableItemStyle)
            __ctrl.HorizontalAlign = HorizontalAlign.Center
            __ctrl.CssClass = "grid-1"
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Sub __BuildControl__control13(ByVal __ctrl As TableItemStyle)
            __ctrl.Width = New Unit(40.0R, UnitType.Pixel)
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Function __BuildControl__control9() As TemplateField
            Dim field As New TemplateField()
            ' Template column holding the select link. Its header is centred and the column is 40
            ' pixels wide.
            field.ItemTemplate = New CompiledBindableTemplateBuilder(New BuildTemplateMethod(AddressOf Me.__BuildControl__control10), Nothing)
            Me.__BuildControl__control12(field.HeaderStyle)
            Me.__BuildControl__control13(field.ItemStyle)
            Return field
        End Function

        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Sub __BuildControl__control15(ByVal __ctrl As TableItemStyle)
            __ctrl.CssClass = "grid-1"
            __ctrl.HorizontalAlign = HorizontalAlign.Left
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Function __BuildControl__control14() As BoundField
            Dim field As New BoundField()
            ' DataField must name a field of the bound rows, or binding throws when the column is
            ' filled.
            field.DataField = "LCApplicationId"
            field.HeaderText = "LC Application No"
            ' Only the header style is set. The item cells keep the grid's skin styles.
            Me.__BuildControl__control15(field.HeaderStyle)
            Return field
        End Function

        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Sub __BuildControl__control17(ByVal __ctrl As TableItemStyle)
            __ctrl.CssClass = "grid-1"
            __ctrl.HorizontalAlign = HorizontalAlign.Left
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Function __BuildControl__control16() As BoundField
            Dim field As New BoundField()
            field.DataField = "LCReferenceNo"
            field.HeaderText = "Reference No"
            Me.__BuildControl__control17(field.HeaderStyle)
            Return field
        End Function

        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Sub __BuildControl__control19(ByVal __ctrl As TableItemStyle)
            __ctrl.CssClass = "grid-1"
            __ctrl.HorizontalAlign = HorizontalAlign.Left
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Function __BuildControl__control18() As BoundField
            Dim field As New BoundField()
            ' Binds the row field Name, shown under the Applicant Name header.
            field.DataField = "Name"
            field.HeaderText = "Applicant Name"
            Me.__BuildControl__control19(field.HeaderStyle)
            Return field
        End Function

        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Sub __BuildControl__control21(ByVal __ctrl As TableItemStyle)
            __ctrl.CssClass = "grid-1"
            __ctrl.HorizontalAlign = HorizontalAlign.Left
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Function __BuildControl__control20() As BoundField
            Dim field As New BoundField()
            field.DataField = "BeneficiaryName"
            field.HeaderText = "Beneficiary Name"
            Me.__BuildControl__control21(field.HeaderStyle)
            Return field
        End Function

        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Sub __BuildControl__control23(ByVal __ctrl As TableItemStyle)
            __ctrl.CssClass = "grid-1"
            __ctrl.HorizontalAlign = HorizontalAlign.Left
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Function __BuildControl__control22() As BoundField
            Dim field As New BoundField()
            field.DataField = "NewLCAmount"
            ' With HtmlEncode False, the formatted amount is written into the cell without HTML
            ' encoding.
            field.HtmlEncode = False
            ' "#0.00" gives two decimals and no group separator, so 1234.5 shows as 1234.50 and
            ' 0.5 as 0.50. The decimal mark follows the current culture.
            field.DataFormatString = "{0:#0.00}"
            field.HeaderText = "Amount"
            Me.__BuildControl__control23(field.HeaderStyle)
            Return field
        End Function

        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Sub __BuildControl__control25(ByVal __ctrl As TableItemStyle)
            __ctrl.CssClass = "grid-1"
            __ctrl.HorizontalAlign = HorizontalAlign.Left
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Function __BuildControl__control24() As BoundField
            Dim field As New BoundField()
            field.DataField = "NewLCExpiryDate"
            ' Written unencoded, like the amount column. A DBNull date shows as an empty cell,
            ' since NullDisplayText keeps its default.
            field.HtmlEncode = False
            ' Day first, then month, then a four-digit year. The "/" is replaced by the current
            ' culture's date separator.
            field.DataFormatString = "{0:dd/MM/yyyy}"
            field.HeaderText = "Expiry Date"
            Me.__BuildControl__control25(field.HeaderStyle)
            Return field
        End Function

        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Sub __BuildControl__control8(ByVal __ctrl As DataControlFieldCollection)
            ' Column order on screen follows this add order: select link, application number,
            ' reference, applicant, beneficiary, amount, expiry date.
            __ctrl.Add(Me.__BuildControl__control9())
            __ctrl.Add(Me.__BuildControl__control14())
            __ctrl.Add(Me.__BuildControl__control16())
            __ctrl.Add(Me.__BuildControl__control18())
            __ctrl.Add(Me.__BuildControl__control20())
            __ctrl.Add(Me.__BuildControl__control22())
            __ctrl.Add(Me.__BuildControl__control24())
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Function __BuildControluxLCApplicationGrid() As GridView
            Dim ctrl As New GridView()
            Me.uxLCApplicationGrid = ctrl
            ' SkinID is set before ApplyStyleSheetSkin so that the theme's "GridView" skin is the
            ' one applied.
            ctrl.SkinID = "GridView"
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "uxLCApplicationGrid"
            ' Paging raises PageIndexChanging. With no data source control, that event must be
            ' handled and the grid rebound for the page to change.
            ctrl.AllowPaging = True
            ' Only the seven declared columns show; data fields not listed here are not rendered.
            ctrl.AutoGenerateColumns = False
            ctrl.Width = New Unit(100.0R, UnitType.Percentage)
            ' The grid has no data source here, so rows appear only after a DataSource is assigned
            ' and DataBind runs.
            Me.__BuildControl__control8(ctrl.Columns)
            Return ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Function __BuildControluxBack() As Button
            Dim ctrl As New Button()
            Me.uxBack = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "uxBack"
            ctrl.CssClass = "submit"
            ctrl.Text = "Back"
            ' Back keeps CausesValidation True. While uxSearchView is active, the validators in
            ' uxMainView are not visible and so count as valid.
            ctrl.Width = New Unit(75.0R, UnitType.Pixel)
            Return ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Function __BuildControluxSearchView() As View
            Dim ctrl As New View()
            Me.uxSearchView = ctrl
            ctrl.ID = "uxSearchView"
            Dim parser As IParserAccessor = ctrl
            ' Lays out a one-column table with the grid in the first row and Back in the second.
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "        " & vbCrLf & "            <table border=""0"" cellpadding=""0"" cellspacing=""0"" width=""100%"">" & vbCrLf & "                <tr>" & vbCrLf & "                    <td class=""bold"" style=""border:0;"">" & vbCrLf & "                        "))
            parser.AddParsedSubObject(Me.__BuildControluxLCApplicationGrid())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                    </td>" & vbCrLf & "                </tr>" & vbCrLf & "                <tr>" & vbCrLf & "                    <td style=""border:0;"">" & vbCrLf & "                        "))
            parser.AddParsedSubObject(Me.__BuildControluxBack())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                    </td>" & vbCrLf & "                </tr>" & vbCrLf & "            </table>" & vbCrLf & "        "))
            Return ctrl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Function __BuildControluxLCApplicationMV() As MultiView
            ' MultiView accepts only View children, so the whitespace literals added here are
            ' dropped. Index 0 is uxMainView and index 1 is uxSearchView. ActiveViewIndex defaults
            ' to -1, so nothing inside renders until a view is chosen.
            Dim ctrl As New MultiView()
            Me.uxLCApplicationMV = ctrl
            ctrl.TemplateControl = Me
            ctrl.ID = "uxLCApplicationMV"
            Dim parser As IParserAccessor = ctrl
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "        "))
            parser.AddParsedSubObject(Me.__BuildControluxMainView())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "        "))
            parser.AddParsedSubObject(Me.__BuildControluxSearchView())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "    "))
            Return ctrl
        End Function

        ''' <summary>
        ''' Builds the content for the master page. The add order fixes the Controls indexes that
        ''' __RenderContent1 reads by position, so the two must change together.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Sub __BuildControlContent1(ByVal __ctrl As Control)
            Dim parser As IParserAccessor = __ctrl
            parser.AddParsedSubObject(Me.__BuildControluxLC())
            parser.AddParsedSubObject(Me.__BuildControluxSG())
            parser.AddParsedSubObject(Me.__BuildControluxBG())
            parser.AddParsedSubObject(Me.__BuildControluxValidationSummary())
            ' The MultiView is added last, at index 4, so the whole form and the grid render after
            ' the validation summary.
            parser.AddParsedSubObject(Me.__BuildControluxLCApplicationMV())
            ' Once a render delegate is set, the container is drawn by __RenderContent1 instead of
            ' rendering its children in turn. The markup between the children is therefore written
            ' there.
            __ctrl.SetRenderMethodDelegate(New RenderMethod(AddressOf Me.__RenderContent1))
        End Sub

        ''' <summary>
        ''' Draws the content area around its five child controls. Controls(0) to Controls(4) are
        ''' read by position, so they must stay in the order __BuildControlContent1 adds them: uxLC,
        ''' uxSG, uxBG, uxValidationSummary, uxLCApplicationMV. Adding a control earlier in that
        ''' list shifts every index here and puts the wrong control in each slot.
        ''' </summary>
        Private Sub __RenderContent1(ByVal __w As HtmlTextWriter, ByVal parameterContainer As Control)
            ' Resource offsets continue from the main view. 14035 + 362 = 14397 starts here, then
            ' 14397 + 900 = 15297 and 15297 + 497 = 15794. Each start must equal the previous
            ' start plus its length, or text is skipped or repeated.
            Me.WriteUTF8ResourceString(__w, 14397, 900, True)
            ' The script finds the amount boxes by ClientID, which carries the naming-container
            ' prefix of the master page content. A bare server ID such as uxNewLCAmount would make
            ' getElementById return null.
            __w.Write(uxOriginalLCAmount.ClientID)
            ' The script text is split around each ClientID. The resource piece before it ends
            ' inside the getElementById quote for id1, and each literal here closes one lookup and
            ' opens the next.
            __w.Write("');" & vbCrLf & "            var id2 = document.getElementById('")
            __w.Write(uxIncrementLCAmount.ClientID)
            __w.Write("');" & vbCrLf & "            var id3 = document.getElementById('")
            __w.Write(uxDecreaseLCAmount.ClientID)
            __w.Write("');" & vbCrLf & "            var id4 = document.getElementById('")
            __w.Write(uxNewLCAmount.ClientID)
            ' Resource text from 15297 for 497 characters. It is written between two uses of
            ' uxNewLCAmount's ClientID.
            Me.WriteUTF8ResourceString(__w, 15297, 497, True)
            __w.Write(uxNewLCAmount.ClientID)
            ' cal1 gets the same four box lookups as cal. uxIncrementLCAmount calls cal() on
            ' change and uxDecreaseLCAmount calls cal1(), so renaming either function breaks those
            ' OnChange attributes.
            __w.Write("').text=x.values" & vbCrLf & "        }" & vbCrLf & vbCrLf & "        function cal1() {" & vbCrLf & "            var id1 = document.getElementById('")
            __w.Write(uxOriginalLCAmount.ClientID)
            __w.Write("');" & vbCrLf & "            var id2 = document.getElementById('")
            __w.Write(uxIncrementLCAmount.ClientID)
            __w.Write("');" & vbCrLf & "            var id3 = document.getElementById('")
            __w.Write(uxDecreaseLCAmount.ClientID)
            __w.Write("');" & vbCrLf & "            var id4 = document.getElementById('")
            __w.Write(uxNewLCAmount.ClientID)
            ' 15794 = 15297 + 497. These 927 characters carry the markup up to the cell where uxLC
            ' is drawn.
            Me.WriteUTF8ResourceString(__w, 15794, 927, True)
            ' The three product buttons, Controls(0) to Controls(2), are drawn into adjacent cells
            ' of one table row.
            parameterContainer.Controls(0).RenderControl(__w)
            __w.Write(vbCrLf & "                </td>" & vbCrLf & "                <td>" & vbCrLf & "                    ")
            parameterContainer.Controls(1).RenderControl(__w)
            __w.Write(vbCrLf & "                </td>" & vbCrLf & "                <td>" & vbCrLf & "                    ")
            parameterContainer.Controls(2).RenderControl(__w)
            __w.Write(vbCrLf & "                </td>" & vbCrLf & "            </tr>" & vbCrLf & "        </table>" & vbCrLf & "    </div>" & vbCrLf & "    </br>" & vbCrLf & "    <div>" & vbCrLf & "        ")
            ' uxValidationSummary sits alone in its own div above the MultiView. Its messages
            ' therefore show above whichever view is active.
            parameterContainer.Controls(3).RenderControl(__w)
            __w.Write(vbCrLf & "    </div>" & vbCrLf & "    ")
            ' The MultiView renders only its active view. Its ActiveViewIndex therefore decides
            ' whether the form or the grid appears here.
            parameterContainer.Controls(4).RenderControl(__w)
            ' _page holds this page's address ending in "?", ready for query parameters to be
            ' appended.
            __w.Write(vbCrLf & vbCrLf & "    <script>" & vbCrLf & "        var _page = ""LCAmendment.aspx?"";" & vbCrLf & "    </script>" & vbCrLf & vbCrLf)
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Sub __BuildControlTree(ByVal __ctrl As lcamendment_aspx)
            ' Master page and theme are set while the tree is built, before PreInit ends. Setting
            ' either later in the life cycle throws.
            __ctrl.MasterPageFile = "~/HelpDesk.master"
            ' Title is taken as written and appears as the browser's page title.
            __ctrl.Title = "Untitled Page"
            __ctrl.Theme = "bank_theme1"
            ' Culture is initialized before the content template is registered, so any culture set
            ' there is in place before the content controls are created.
            Me.InitializeCulture()
            ' "CPH_HelpDesk" must match a ContentPlaceHolder ID in HelpDesk.master, or the page
            ' fails to load.
            Me.AddContentTemplate("CPH_HelpDesk", New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf Me.__BuildControlContent1)))
            Dim parser As IParserAccessor = __ctrl
            ' Only a line break is added directly to the page. With a master page set, all visible
            ' content goes through the CPH_HelpDesk template instead.
            parser.AddParsedSubObject(New LiteralControl(vbCrLf))
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()> _
        Protected Overrides Sub FrameworkInitialize()
            ' Base setup runs first. The resource pointer, the control tree and the file
            ' dependencies then follow in that order.
            MyBase.FrameworkInitialize()
            ' The string resource pointer must be set before __BuildControlTree, because the
            ' resource-based literals read their HTML from it by offset.
            Me.SetStringResourcePointer(__stringResource, 0)
            Me.__BuildControlTree(Me)
            ' Registers the shared dependency list from New on this instance, so a change to any
            ' listed file invalidates this compiled page.
            Me.AddWrappedFileDependencies(__fileDependencies)
            ' Turns on request validation for this page. Form, query string and cookie values are
            ' checked when first read, and markup-like input throws
            ' HttpRequestValidationException.
            Me.Request.ValidateInput()
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()> _
        Public Overrides Function GetTypeHashCode() As Integer
            ' Returns the same constant for every instance of this type. The framework uses it to
            ' tell page types apart when handling view state.
            Return -567981429
        End Function

        <System.Diagnostics.DebuggerNonUserCode()> _
        Public Overrides Sub ProcessRequest(ByVal context As System.Web.HttpContext)
            ' Passes the request straight to the base page, which runs the life cycle.
            ' FrameworkInitialize builds the tree before the page events run.
            MyBase.ProcessRequest(context)
        End Sub

    End Class

End Namespace
