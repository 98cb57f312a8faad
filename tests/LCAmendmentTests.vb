Imports System.IO
Imports System.Text.RegularExpressions
Imports Xunit

''' <summary>What staff do on the LC Amendment screen, then the rules it rests on; all against the served site.</summary>
Public Class LCAmendmentTests
    Implements IClassFixture(Of Site)

    ''' <summary>A valid amendment of LC application 1 (LC expiry 31/05/2027, issued 02/11/2026, 25000.00).</summary>
    Private Shared ReadOnly ValidAmendment As String() = {
        "uxNewExpiryDate$uxDate", "30/09/2027", "uxAmendmentDate$uxDate", "20/12/2026", "uxLastShipmentDate$uxDate", "15/09/2027",
        "uxIncrementLCAmount", "500", "uxNewLCAmount", "25500.00", "uxShipmentFrom", "Shenzhen", "uxDescription", "First amendment"}

    ''' <summary>
    ''' xUnit builds one Site for the whole class and passes it to each test, so saved amendments
    ''' pile up across tests; the tests therefore compare counts and take the highest id instead of
    ''' fixed ones.
    ''' </summary>
    Private ReadOnly _site As Site

    Public Sub New(ByVal site As Site)
        _site = site
    End Sub

    Private Shared Function Pick(ByVal lcApplicationId As Integer) As Browser
        ' Both query values are the application id, as in the select links of the
        ' ongoing-applications grid.
        Return New Browser().Get("LCAmendment.aspx?id=" & lcApplicationId & "&Lid=" & lcApplicationId)
    End Function

    Private Shared Function OpenAmendment(ByVal id As Integer, Optional ByVal source As String = "") As Browser
        ' Same shape as the search grid's links; Source "pass" opens the authorize mode, and an
        ' empty one the normal edit mode.
        Return New Browser().Get("LCAmendment.aspx?openmode=select&selectid=" & id & "&Source=" & source & "&MenuCaption=&LId=1")
    End Function

    ''' <summary>Saves a valid amendment of LC application 1, with the changed values, and returns its id.</summary>
    Private Shared Function SaveAmendment(ByVal ParamArray changes() As String) As Integer
        ' The changes are appended after the valid pairs; the refusal cases rely on a later pair
        ' for the same field being the value that is posted.
        Dim b As Browser = Pick(1).Click("uxSave", ValidAmendment.Concat(changes).ToArray())
        Assert.Equal({"Record Saved Successfully."}, b.Alerts())
        ' The newest amendment is taken to be the one with the highest id.
        Return b.AmendmentIds().Max()
    End Function

    <Fact>
    Public Sub OpenListsTheAccountsOngoingImportApplications()
        Dim b As Browser = New Browser().Get("LCAmendment.aspx?MenuCaption=LC%20Amendment")
        Assert.Matches("<title>\s*LC Amendment\s*</title>", b.Html)
        ' Letter of credit is the product chosen by default.
        Assert.Contains("checked", b.Input("uxLC"))
        Assert.Contains("Shipping Guarantee", b.Html)
        Assert.Contains("Bank Guarantee", b.Html)
        Assert.Contains("href=""/LCAmendment.aspx?id=1&amp;Lid=1""", b.Html)
        Assert.Contains("href=""/LCAmendment.aspx?id=2&amp;Lid=2""", b.Html)
        Assert.Contains("LC/IMP/2026/003", b.Html)
        ' An export application, another status and another account are not ongoing imports of this account.
        Assert.DoesNotContain("LC/EXP/2026/004", b.Html)
        Assert.DoesNotContain("LC/IMP/2026/005", b.Html)
        Assert.DoesNotContain("LC/IMP/2026/006", b.Html)
        ' With no application picked, Save, Update and Delete start disabled, and Authorize is not
        ' rendered at all outside authorize mode.
        Assert.Contains("disabled", b.Input("uxSave"))
        Assert.Contains("disabled", b.Input("uxUpdate"))
        Assert.Contains("disabled", b.Input("uxDelete"))
        Assert.Null(b.Input("uxPass"))
        Assert.Contains("System ID", b.Html)
    End Sub

    <Fact>
    Public Sub PickFillsTheApplicationAndEnablesSave()
        Dim b As Browser = Pick(2)
        Assert.Equal("2", b.Value("uxSystemID"))
        Assert.Equal("LC/IMP/2026/002", b.Value("uxReferenceNo"))
        Assert.Equal("15/03/2027", b.Value("uxLCExpiryDateNew$uxDate"))
        Assert.Equal("JPY", b.Value("uxCurrencyCode"))
        Assert.Equal("20/11/2026", b.Value("uxIssueDate$uxDate"))
        Assert.Equal("1800000.00", b.Value("uxOriginalLCAmount"))
        ' The new LC amount starts equal to the original amount until an increase or decrease
        ' changes it.
        Assert.Equal("1800000.00", b.Value("uxNewLCAmount"))
        Assert.DoesNotContain("disabled", b.Input("uxSave"))
    End Sub

    <Fact>
    Public Sub SaveStoresTheAmendmentAndClearsTheForm()
        Dim b As Browser = Pick(1)
        ' The count is read before saving, as earlier tests may already have stored amendments.
        Dim before As Integer = b.AmendmentIds().Count
        b = Pick(1).Click("uxSave", ValidAmendment)
        Assert.Equal({"Record Saved Successfully."}, b.Alerts())
        Assert.Equal("", b.Value("uxSystemID"))
        Assert.Equal("", b.Value("uxNewExpiryDate$uxDate"))
        ' The ongoing-applications list is still rendered after the form is cleared.
        Assert.Contains("href=""/LCAmendment.aspx?id=3&amp;Lid=3""", b.Html)
        Assert.Equal(before + 1, b.AmendmentIds().Count)
    End Sub

    <Fact>
    Public Sub SearchListsTheAmendmentsAndPagesPastTen()
        For i As Integer = 1 To 11
            ' Eleven saves guarantee more than one page of ten; i = 1 posts 25001.50 and i = 11
            ' posts 25011.50.
            SaveAmendment("uxNewLCAmount", "25" & i.ToString("000") & ".50")
        Next
        Dim b As Browser = New Browser().Get("LCAmendment.aspx?MenuCaption=LC%20Amendment").Click("uxSearch")
        For Each header As String In {"LC Application No", "Reference No", "Applicant Name", "Beneficiary Name", "Amount", "Expiry Date"}
            Assert.Contains(">" & header & "<", b.Html)
        Next
        Assert.Contains(">LC/IMP/2026/001<", b.Html)
        Assert.Contains(">Harbour Textiles Ltd<", b.Html)
        Assert.Contains(">Shenzhen Looms Co<", b.Html)
        Assert.Contains(">30/09/2027<", b.Html)
        ' The menu caption travels into each link, encoded with a plus for the space.
        Assert.Matches("href='LCAmendment.aspx\?openmode=select&selectid=\d+&Source=&MenuCaption=LC\+Amendment&LId=1'", b.Html)
        Dim firstPage As String() = Regex.Matches(b.Html, Browser.AmendmentLink).Cast(Of Match).Select(Function(m) m.Value).ToArray()
        Assert.Equal(10, firstPage.Length)
        ' Page$2 is the GridView paging argument for the second page.
        b.Raise("uxLCApplicationGrid", "Page$2")
        Dim secondPage As String() = Regex.Matches(b.Html, Browser.AmendmentLink).Cast(Of Match).Select(Function(m) m.Value).ToArray()
        Assert.NotEmpty(secondPage)
        ' No amendment link may appear on both pages.
        Assert.Empty(secondPage.Intersect(firstPage))
    End Sub

    <Fact>
    Public Sub OpenSavedAmendmentFillsEveryField()
        Dim id As Integer = SaveAmendment("uxDecreaseLCAmount", "100", "uxNewLCAmount", "25400.00", "uxNewAdditionalAmount", "300",
                                          "uxShipmentTo", "Felixstowe", "uxNewShipmentPeriod", "30", "uxNewPlaceofLoading", "Yantian",
                                          "uxNewPlaceofDischarge", "Felixstowe", "uxPrincipleAccountNo", "001-234567", "uxFeeAccountNo", "001-765432",
                                          "uxGoodsDescription", "Cotton yarn", "uxPartShipment", "0", "uxTransShipment", "0")
        Dim b As Browser = OpenAmendment(id)
        Dim expected As String() = {"uxSystemID", "1", "uxReferenceNo", "LC/IMP/2026/001", "uxLCExpiryDateNew$uxDate", "31/05/2027",
            "uxCurrencyCode", "USD", "uxIssueDate$uxDate", "02/11/2026", "uxOriginalLCAmount", "25000.00", "uxNewExpiryDate$uxDate", "30/09/2027",
            "uxAmendmentDate$uxDate", "20/12/2026", "uxIncrementLCAmount", "500.00", "uxDecreaseLCAmount", "100.00", "uxNewLCAmount", "25400.00",
            "uxNewAdditionalAmount", "300.00", "uxShipmentFrom", "Shenzhen", "uxShipmentTo", "Felixstowe", "uxNewShipmentPeriod", "30",
            "uxLastShipmentDate$uxDate", Date.Today.AddDays(30).ToString("dd/MM/yyyy"), "uxNewPlaceofLoading", "Yantian", "uxNewPlaceofDischarge", "Felixstowe",
            "uxPrincipleAccountNo", "001-234567", "uxFeeAccountNo", "001-765432"}
        For i As Integer = 0 To expected.Length - 1 Step 2
            Assert.Equal(expected(i + 1), b.Value(expected(i)))
        Next
        ' Line breaks are stripped because a multi-line text box can render one right after its
        ' opening tag.
        Assert.Contains(">First amendment</textarea>", b.Html.Replace(vbCrLf, ""))
        Assert.Contains(">Cotton yarn</textarea>", b.Html.Replace(vbCrLf, ""))
        ' Posting 0 for each shipment choice is expected to check its second radio button, the one
        ' with suffix _1.
        Assert.Contains("checked", b.Input("uxPartShipment_1"))
        Assert.Contains("checked", b.Input("uxTransShipment_1"))
        Assert.Contains("Letter of Credit Application Number :", b.Html)
        Assert.Matches("uxLCApplicationNo""[^>]*>1<", b.Html)
        Assert.DoesNotContain("disabled", b.Input("uxUpdate"))
        Assert.DoesNotContain("disabled", b.Input("uxDelete"))
        ' With an amendment open, the product choice is locked.
        Assert.Contains("disabled", b.Input("uxBG"))
    End Sub

    <Fact>
    Public Sub UpdateChangesTheAmendment()
        Dim id As Integer = SaveAmendment()
        Dim b As Browser = OpenAmendment(id).Click("uxUpdate", "uxIncrementLCAmount", "750", "uxNewLCAmount", "25750.00")
        Assert.Equal({"Record updated Successfully."}, b.Alerts())
        ' A fresh GET shows what was stored, not what the update response echoed.
        b = OpenAmendment(id)
        Assert.Equal("750.00", b.Value("uxIncrementLCAmount"))
        Assert.Equal("25750.00", b.Value("uxNewLCAmount"))
    End Sub

    <Fact>
    Public Sub DeleteAsksFirstThenRemovesTheAmendment()
        Dim id As Integer = SaveAmendment()
        Dim b As Browser = OpenAmendment(id)
        ' Only the presence of the confirm script on the button is checked here.
        Assert.Contains("onclick=""return confirm(", b.Input("uxDelete"))
        b.Click("uxDelete")
        Assert.Equal({"Record deleted successfully."}, b.Alerts())
        Assert.DoesNotContain(id, b.AmendmentIds())
    End Sub

    <Fact>
    Public Sub CancelClearsTheForm()
        ' The cancel posts filled-in values, so the test shows they are discarded, not merely left
        ' empty.
        Dim b As Browser = Pick(1).Click("uxCancel", "uxNewExpiryDate$uxDate", "30/09/2027", "uxIncrementLCAmount", "500")
        Assert.Equal("", b.Value("uxSystemID"))
        Assert.Equal("", b.Value("uxReferenceNo"))
        Assert.Equal("", b.Value("uxNewExpiryDate$uxDate"))
        Assert.Equal("", b.Value("uxIncrementLCAmount"))
        Assert.Contains("disabled", b.Input("uxSave"))
    End Sub

    <Fact>
    Public Sub BackReturnsToTheMainView()
        Dim b As Browser = New Browser().Get("LCAmendment.aspx").Click("uxSearch")
        ' The search view hides the entry form, so Save is not rendered, and it locks the product
        ' choice.
        Assert.Null(b.Input("uxSave"))
        Assert.Contains("disabled", b.Input("uxSG"))
        b.Click("uxBack")
        Assert.NotNull(b.Input("uxSave"))
        Assert.DoesNotContain("disabled", b.Input("uxSG"))
        ' With an amendment open, the product choice stays disabled.
        b = OpenAmendment(SaveAmendment()).Click("uxSearch").Click("uxBack")
        Assert.NotNull(b.Input("uxSave"))
        Assert.Contains("disabled", b.Input("uxSG"))
    End Sub

    <Fact>
    Public Sub AuthorizeModeOpensOnSearchAndAuthorizeAppliesTheAmendment()
        ' An amendment of LC application 3, so that authorizing it leaves LC application 1, which the other tests amend, as it is.
        Dim b As Browser = Pick(3).Click("uxSave", ValidAmendment.Concat({"uxIncrementLCAmount", "", "uxDecreaseLCAmount", "250.50", "uxNewLCAmount", "40000.00"}).ToArray())
        Assert.Equal({"Record Saved Successfully."}, b.Alerts())
        Dim id As Integer = b.AmendmentIds().Max()
        b = New Browser().Get("LCAmendment.aspx?Source=pass&MenuCaption=Authorize")
        ' The authorize list's links carry Source=pass, and that view offers neither Back nor
        ' Save.
        Assert.Matches("selectid=\d+&Source=pass&MenuCaption=Authorize", b.Html)
        Assert.Null(b.Input("uxBack"))
        Assert.Null(b.Input("uxSave"))
        b = OpenAmendment(id, "pass")
        Assert.NotNull(b.Input("uxPass"))
        For Each hidden As String In {"uxSave", "uxSearch", "uxUpdate", "uxDelete"}
            Assert.Null(b.Input(hidden))
        Next
        ' In authorize mode these application fields are left enabled.
        For Each enabled As String In {"uxReferenceNo", "uxCurrencyCode", "uxOriginalLCAmount"}
            Assert.DoesNotContain("disabled", b.Input(enabled))
        Next
        Assert.Equal("LC/IMP/2026/003", b.Value("uxReferenceNo"))
        b.Click("uxPass")
        Assert.Equal({"Record authorized successfully."}, b.Alerts())
        ' Authorize is no longer offered once the amendment has been applied.
        Assert.Null(b.Input("uxPass"))
        b = New Browser().Get("LCAmendment.aspx?MenuCaption=LC%20Amendment")
        ' The tempered pattern (?:(?!</tr>)[\s\S])* keeps each match inside one table row:
        ' application 3 now shows the amendment's new amount and new expiry, while application 2
        ' keeps its own values.
        Assert.Matches(">LC/IMP/2026/003<(?:(?!</tr>)[\s\S])*>40000\.00<(?:(?!</tr>)[\s\S])*>30/09/2027<", b.Html)
        Assert.Matches(">LC/IMP/2026/002<(?:(?!</tr>)[\s\S])*>1800000\.00<(?:(?!</tr>)[\s\S])*>15/03/2027<", b.Html)
    End Sub

    <Fact>
    Public Sub ShipmentPeriodSetsTheLastShipmentDate()
        ' Raising the period box's postback with 45 posted should fill the last shipment date with
        ' today plus 45 days, in the en-GB day, month-name, year form, unlike the day/month/year
        ' form of the other dates.
        Dim b As Browser = Pick(1).Raise("uxNewShipmentPeriod", "", "uxNewShipmentPeriod", "45")
        Assert.Equal(Date.Now.AddDays(45).ToString("dd-MMM-yyyy", New Globalization.CultureInfo("en-GB")), b.Value("uxLastShipmentDate$uxDate"))
        Assert.Empty(b.Alerts())
    End Sub

    <Theory>
    <InlineData("uxSG", "/SG/SGAmendment.aspx")>
    <InlineData("uxBG", "/BG/BGAmendment.aspx")>
    Public Sub SwitchingProductRedirects(ByVal product As String, ByVal page As String)
        ' The product radios post under the group name Product with the control id as value; the
        ' response is a redirect, read from its Location.
        Dim b As Browser = New Browser().Get("LCAmendment.aspx").Raise(product, "", "Product", product)
        Assert.StartsWith(page, b.Location)
    End Sub

    <Fact>
    Public Sub TheBrowserCalculatesMasksAndSummarisesRequiredDates()
        ' A base element makes the page's relative scripts resolve against the served site when
        ' Chromium loads it from a file; the added script runs after load and writes every result
        ' into the title, joined by bars.
        Dim html As String = Pick(1).Html.Replace("<head>", "<head><base href=""" & Site.Url & """>").Replace("</body>", "<script>" & vbCrLf &
            "window.onload = function () {" & vbCrLf &
            "  function $(id) { return document.getElementById('ctl00_CPH_HelpDesk_' + id); }" & vbCrLf &
            "  function key(box, ch) { return box.dispatchEvent(new KeyboardEvent('keypress', { key: ch, charCode: ch.charCodeAt(0), keyCode: ch.charCodeAt(0), cancelable: true })); }" & vbCrLf &
            "  var r = [];" & vbCrLf &
            "  $('uxIncrementLCAmount').value = '500'; $('uxIncrementLCAmount').onchange(); r.push($('uxNewLCAmount').value);" & vbCrLf &
            "  $('uxDecreaseLCAmount').value = '200.5'; $('uxDecreaseLCAmount').onchange(); r.push($('uxNewLCAmount').value);" & vbCrLf &
            "  r.push(key($('uxDecreaseLCAmount'), '7'), key($('uxDecreaseLCAmount'), '.'), key($('uxIncrementLCAmount'), '.'), key($('uxIncrementLCAmount'), 'a'));" & vbCrLf &
            "  r.push(MaskNumeric({ which: 55 }), MaskNumeric({ which: 46 }));" & vbCrLf &
            "  $('uxDescription').value = new Array(100).join('x'); r.push(key($('uxDescription'), 'y'));" & vbCrLf &
            "  $('uxDescription').value += 'x'; r.push(key($('uxDescription'), 'y'));" & vbCrLf &
            "  $('uxSave').click(); r.push($('uxValidationSummary').innerText.trim().split('\n').join('/'));" & vbCrLf &
            "  document.title = r.join('|');" & vbCrLf &
            "};</script></body>")
        Dim folder As String = Path.Combine(Path.GetTempPath(), "lcamendment-browser-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(folder)
        File.WriteAllText(Path.Combine(folder, "page.html"), html)
        ' Chromium must be on PATH; the temp folder doubles as a throwaway profile, and --dump-dom
        ' prints the document once the page has loaded.
        Dim chromium As New ProcessStartInfo("chromium", "--headless --no-sandbox --disable-gpu --disable-quic --no-first-run --disable-background-networking " &
            "--disable-component-update --disable-sync --user-data-dir=" & folder & " --dump-dom file://" & folder & "/page.html") With {
            .UseShellExecute = False, .RedirectStandardOutput = True}
        Dim dom As String
        Using run As Process = Process.Start(chromium)
            ' Reading all output before WaitForExit keeps a full pipe buffer from blocking the
            ' child process.
            dom = run.StandardOutput.ReadToEnd()
            run.WaitForExit()
        End Using
        Directory.Delete(folder, True)
        ' The first two results trace the recalculation from the 25000.00 original: 25000 + 500 =
        ' 25500.00, then 25500 - 200.5 = 25299.50. The key results say whether each keypress
        ' survived: a second dot in the decrease box and a letter are refused. A 99-character
        ' description accepts one more key, and a 100-character one refuses it. The last part
        ' lists the three required-date messages.
        Assert.Equal("25500.00|25299.50|true|false|true|false|true|false|true|false|Select New Expiry Date./Select Amendment Date./Select Shipment Date.",
                     Regex.Match(dom, "<title>(.*?)</title>").Groups(1).Value)
    End Sub

    <Theory>
    <InlineData("Amendment Date should be less than New Expiry Date.", "uxAmendmentDate$uxDate", "01/10/2027")>
    <InlineData("ShipmentDate Date should be less than New Expiry Date.", "uxLastShipmentDate$uxDate", "01/10/2027")>
    <InlineData("New Additional Amount should be less than  New LC Amount.", "uxNewAdditionalAmount", "30000")>
    <InlineData("New Expiry Date should be greater than the LC Expiry Date.", "uxNewExpiryDate$uxDate", "30/04/2027", "uxLastShipmentDate$uxDate", "15/04/2027")>
    <InlineData("Amendment Date should be greater than the Issue Date.", "uxAmendmentDate$uxDate", "01/11/2026")>
    <InlineData("Please Enter the Increase LC Amount or Decrease LC Amount.", "uxIncrementLCAmount", "")>
    Public Sub SaveRefusesEachInvalidAmendmentWithItsMessage(ByVal message As String, ByVal ParamArray changes() As String)
        ' Each case breaks one rule of the valid set: amendment or shipment date a day past the
        ' new expiry, additional amount above the new LC amount, new expiry before the LC expiry
        ' (with shipment moved earlier so only that rule fails), amendment date a day before
        ' issue, or neither increase nor decrease; messages are matched verbatim.
        Dim b As Browser = Pick(1)
        Dim before As Integer = b.AmendmentIds().Count
        b = Pick(1).Click("uxSave", ValidAmendment.Concat(changes).ToArray())
        Assert.Equal({message}, b.Alerts())
        ' An unchanged count shows the refused amendment was not stored.
        Assert.Equal(before, b.AmendmentIds().Count)
    End Sub

    <Fact>
    Public Sub SaveRefusesWithoutASystemId()
        Dim b As Browser = New Browser().Get("LCAmendment.aspx").Click("uxSave", ValidAmendment)
        ' Without a picked application, the message appears both as an alert and in the page's
        ' markup.
        Assert.Equal({"Select the record from LC Application Details List."}, b.Alerts())
        Assert.Contains("Select the record from LC Application Details List.<br />", b.Html)
    End Sub

    <Fact>
    Public Sub UpdateRefusesAnInvalidAmendmentAndKeepsTheRecord()
        Dim id As Integer = SaveAmendment()
        Dim b As Browser = OpenAmendment(id).Click("uxUpdate", "uxLastShipmentDate$uxDate", "01/10/2027")
        Assert.Equal({"ShipmentDate Date should be less than New Expiry Date."}, b.Alerts())
        ' Reopening shows that the stored shipment date is still the one first saved.
        Assert.Equal("15/09/2027", OpenAmendment(id).Value("uxLastShipmentDate$uxDate"))
    End Sub

    <Fact>
    Public Sub DeleteWorksAfterTheSiteRestarts()
        Dim id As Integer = SaveAmendment()
        Dim b As Browser = OpenAmendment(id)
        ' The restart falls between opening and deleting, so the delete must succeed without
        ' server memory kept from the open request.
        _site.Restart()
        b.Click("uxDelete")
        Assert.Equal({"Record deleted successfully."}, b.Alerts())
        Assert.DoesNotContain(id, b.AmendmentIds())
    End Sub

    <Fact>
    Public Sub ShipmentPeriodThatIsNotANumberShowsTheError()
        Dim b As Browser = Pick(1).Raise("uxNewShipmentPeriod", "", "uxNewShipmentPeriod", "4x")
        ' Shipment period text that is not a number surfaces as the conversion error's own
        ' message, and no date is filled.
        Assert.Equal({"Input string was not in a correct format."}, b.Alerts())
        Assert.Equal("", b.Value("uxLastShipmentDate$uxDate"))
    End Sub

    <Fact>
    Public Sub OpeningAnAmendmentThatDoesNotExistShowsAnEmptyForm()
        ' An id that no saved amendment is expected to reach.
        Dim b As Browser = OpenAmendment(999999)
        Assert.Equal("", b.Value("uxSystemID"))
        Assert.Equal("", b.Value("uxNewExpiryDate$uxDate"))
        Assert.Empty(b.Alerts())
    End Sub

End Class
