Imports Xunit

' One test a job of pettycash.aspx, then the rules that those jobs rest on; all through the running site.
Public Class PettyCashTests
    ' Saves a new entry as the cashier does and returns its serial.
    Private Shared Function SaveEntry(browser As Browser, Optional page As String = "pettycash.aspx") As String
        ' Fills type, doctor name with its hidden code, amount and description on a fresh form and
        ' saves through btnadvsav.
        browser.Open(page).Post("DdlType", "1", "txtdoctor", "Dr. Vikram Nair", "hdnDocode", "D002", "txtAmount", "250.5", "txtDescription", "Taxi fare")
        ' The test treats the print dialog call in the returned page as the sign that the entry
        ' was saved.
        Assert.Contains("ShowPrintDialog();", browser.Html)
        ' The saved entry's serial is read from the hdnslno field.
        Return browser.Value("hdnslno")
    End Function

    ' Saves a new entry and opens it as ?pccslno= does; returns its serial.
    Private Shared Function SaveAndOpen(browser As Browser) As String
        Dim slno As String = SaveEntry(browser)
        browser.Open("pettycash.aspx?pccslno=" & slno)
        Return slno
    End Function

    Private Shared Function Entry(slno As String, column As String) As String
        ' The column text is spliced into the SQL so that callers can pass expressions such as
        ' concat_ws; only the serial is bound, as $1.
        Return Browser.Db("SELECT " & column & " FROM petty_cash WHERE pcc_slno = $1", slno)
    End Function

    ' The columns of the entry's newest audit row, joined by "|".
    Private Shared Function LastLog(slno As String, columns As String) As String
        ' Audit rows are keyed by the entry's pc_no rather than its serial; apl_id in descending
        ' order puts the newest first.
        Return Browser.Db("SELECT concat_ws('|', " & columns & ") FROM app_log WHERE apc_docno = $1 ORDER BY apl_id DESC LIMIT 1", Entry(slno, "pc_no"))
    End Function

    <Fact>
    Public Sub SignInGate()
        Dim browser As Browser = New Browser("").Open("pettycash.aspx?Module=PB")
        ' A browser with no session is sent to the sign-in page.
        Assert.StartsWith("login.aspx", browser.Url)
        Assert.Equal("pettycash.aspx?Module=PB", browser.Post().Url)
    End Sub

    <Fact>
    Public Sub NewEntryScreen()
        Dim browser As Browser = New Browser().Open("pettycash.aspx")
        ' The expected values come from the database, so the date label follows the database
        ' server's clock.
        Assert.Equal(Browser.Db("SELECT to_char(localtimestamp, 'DD/MM/YYYY')"), browser.Value("lbldate"))
        ' The number shown is the next pc_no for hospital 01, the one the default sign-in sets.
        Assert.Equal(Browser.Db("SELECT COALESCE(MAX(pc_no), 0) + 1 FROM petty_cash WHERE pcc_mhcode = '01'"), browser.Value("lblpettycashno"))
        Assert.Equal("0.00", browser.Value("txtAmount"))
    End Sub

    <Fact>
    Public Sub SavePaymentAgainstDoctor()
        Dim slno As String = SaveEntry(New Browser())
        ' The amount 250.5 is stored with three decimals, and counter OP1 and user ADMIN come from
        ' the session.
        Assert.Equal("P|D002|250.500|Taxi fare|OP1|ADMIN", Entry(slno, "concat_ws('|', pcc_type, do_code, pcn_amount, pcc_desc, cn_code, us_code)"))
    End Sub

    <Fact>
    Public Sub PharmacySaveCarriesPharmacyCounter()
        ' With Module=PB the save carries the pharmacy counter PH1 rather than OP1.
        Assert.Equal("PH1", Entry(SaveEntry(New Browser(), "pettycash.aspx?Module=PB"), "cn_code"))
    End Sub

    <Fact>
    Public Sub OpenSavedEntry()
        Dim browser As New Browser()
        SaveAndOpen(browser)
        Assert.Equal("Dr. Vikram Nair", browser.Value("txtdoctor"))
        ' An opened entry shows its amount with two decimals, hdnedit set to E for editing, and
        ' Print as a plain button.
        Assert.Equal("250.50", browser.Value("txtAmount"))
        Assert.Equal("E", browser.Value("hdnedit"))
        Assert.Matches("<button id=""btnPrint""[^>]*type=""button"">", browser.Html)
    End Sub

    <Fact>
    Public Sub EditWritesAuditRow()
        Dim browser As New Browser()
        Dim slno As String = SaveAndOpen(browser)
        ' The reason for the change goes in hidReason along with the new amount.
        browser.Post("txtAmount", "300", "hidReason", "wrong fare")
        Assert.Contains("Data updated successfully", browser.Html)
        Assert.Equal(Browser.Db("SELECT to_char(localtimestamp, 'DD/MM/YYYY')"), browser.Value("lbldate"))
        Assert.Equal("300.000", Entry(slno, "pcn_amount"))
        ' An edit is logged with action M, the posted reason, and before and after summaries of
        ' type, doctor and amount.
        Assert.Equal("M|wrong fare|PAYMENT D002 250.50|PAYMENT D002 300.00", LastLog(slno, "apc_action, apc_reason, apc_before, apc_after"))
    End Sub

    <Fact>
    Public Sub CancelWritesAuditRow()
        Dim browser As New Browser()
        Dim slno As String = SaveAndOpen(browser)
        ' Setting hdnedit to D turns the postback into a cancel.
        browser.Post("hdnedit", "D", "hidReason", "duplicate")
        Assert.Equal("Cancelled", browser.Value("lblCancel"))
        Assert.Equal("C", Entry(slno, "pcc_cancel"))
        Assert.Equal("C|duplicate", LastLog(slno, "apc_action, apc_reason"))
    End Sub

    <Fact>
    Public Sub SaveWarnsOfMissingAmountOrDescription()
        Dim count As String = Browser.Db("SELECT COUNT(*) FROM petty_cash")
        ' Two cases post amounts with a description and expect the amount warning (an empty
        ' amount, and 0.001); the two-element case posts no description and expects the
        ' description warning.
        For Each fields As String() In {({"txtAmount", "", "txtDescription", "Tea"}), ({"txtAmount", "0.001", "txtDescription", "Tea"}), ({"txtAmount", "10"})}
            Dim browser As Browser = New Browser().Open("pettycash.aspx").Post(fields)
            Assert.Contains(If(fields.Length = 2, "Please enter description", "Please enter amount"), browser.Html)
        Next
        ' None of the three posts may add a row.
        Assert.Equal(count, Browser.Db("SELECT COUNT(*) FROM petty_cash"))
    End Sub

    <Fact>
    Public Sub CancelledOrCashClosedEntryRefusesChanges()
        Dim browser As New Browser()
        Dim slno As String = SaveAndOpen(browser)
        ' The second post tries an edit on the entry just cancelled.
        browser.Post("hdnedit", "D", "hidReason", "duplicate").Post("txtAmount", "1")
        Assert.Contains("Cannot edit, already cancelled", browser.Html)
        Assert.Contains("<button id=""btSave"" onclick=""SaveEntry()"" type=""button"" disabled=""disabled"">", browser.Html)

        slno = SaveEntry(browser)
        ' Counter, date and user match what GetOPdayclose counts for ADMIN on OP1; Finally clears
        ' cash_close again so other tests see no close.
        Browser.Db("INSERT INTO cash_close VALUES ('OP1', current_date, 'ADMIN')")
        Try
            For Each mode As String In {"E", "D"}
                browser.Open("pettycash.aspx?pccslno=" & slno).Post("hdnedit", mode, "txtAmount", "1")
                Assert.Contains("Cannot edit, cash close is done", browser.Html)
            Next
            ' Neither the edit nor the cancel attempt may change the amount or the cancel flag.
            Assert.Equal("250.500|NULL", Entry(slno, "concat_ws('|', pcn_amount, pcc_cancel)"))
        Finally
            Browser.Db("DELETE FROM cash_close")
        End Try
    End Sub

    <Fact>
    Public Sub UserWithoutRightsCanNeitherEditNorCancel()
        Dim slno As String = SaveEntry(New Browser())
        ' The test relies on CLERK having no edit or cancel rights, so the opened entry must show
        ' neither button.
        Dim clerk As Browser = New Browser("CLERK").Open("pettycash.aspx?pccslno=" & slno)
        Assert.DoesNotContain("id=""btSave""", clerk.Html)
        Assert.DoesNotContain("id=""btDelete""", clerk.Html)
        For Each mode As String In {"E", "D"}
            ' Posting edits and cancels directly must change nothing even without the buttons.
            clerk.Open("pettycash.aspx?pccslno=" & slno).Post("hdnedit", mode, "txtAmount", "1")
        Next
        Assert.Equal("250.500|NULL", Entry(slno, "concat_ws('|', pcn_amount, pcc_cancel)"))
        ' A new entry still offers Save to CLERK, so the missing rights govern only saved entries.
        Assert.Contains("id=""btSave""", clerk.Open("pettycash.aspx").Html)
    End Sub

    <Fact>
    Public Sub SerialAndNumberAdvanceWithEachSave()
        Dim browser As New Browser()
        Dim first As String = SaveEntry(browser)
        Dim second As String = SaveEntry(browser)
        ' The serial starts with the hospital code "01" and the current year, as GetSlNo builds
        ' it.
        Assert.StartsWith("01" & Date.Now.Year, second)
        Assert.NotEqual(first, second)
        ' Each save for the same hospital takes the next pc_no.
        Assert.Equal((CInt(Entry(first, "pc_no")) + 1).ToString(), Entry(second, "pc_no"))
    End Sub
End Class
