Imports Cylaza.Mediware.CAS.Core
Imports Cylaza.Mediware.CAS.Domain
Imports Cylaza.Mediware.CAS.SqlDataLayer
Imports System
Imports System.Web
Imports System.Data
Imports System.Web.UI
Imports System.Data.SqlClient
Imports System.IO
Imports System.Text
Imports System.Web.Configuration
Imports System.Web.UI.WebControls
Imports System.Security.Cryptography
Imports System.Web.Security
Imports System.Reflection
Imports System.ComponentModel.Component
Imports System.Web.DynamicData
Imports System.Web.UI.HtmlControls
Imports System.Collections.Generic
Imports System.Globalization

Partial Class OP_PettyCash
    Inherits System.Web.UI.Page
    Dim _genFun As New GenFunction
    Dim OPPettyCashBLL As New Cylaza.Mediware.CAS.Domain.OPPettyCashBLL
    ''' <summary>
    ''' Number of decimal places used to format and round amounts. It starts at 2, is replaced on
    ''' the first request by the hospital's HospitalDecimal, and is restored from ViewState on each
    ''' postback because page fields are rebuilt on every request.
    ''' </summary>
    Public _decimalCount As Decimal = 2
    Dim _SettingsBLL As New SettingsBLL
    Dim _HospSettingDto As New HospitalSettingsDto
    Dim objGenFun As New GenFunction
    ''' <summary>
    ''' Filled on every request by EditDelRights at the end of Page_Load. Postback event handlers
    ''' such as btnadvsav_ServerClick run after Load, so their rights checks see the current user's
    ''' rights.
    ''' </summary>
    Dim _UserRights As New UserRightsDto


    ''' <summary>
    ''' Checks the session first. On the first request it reads the decimal count, blanks the
    ''' amount, shows today's server date and the next petty cash number, and disables Print and
    ''' Delete. If a pccslno query value is present, it loads that record and enables both buttons.
    ''' Every request, postback or not, ends by applying the user's rights to the buttons.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            objGenFun.CheckSession()

            If Not IsPostBack Then
                _HospSettingDto = _SettingsBLL.GetHospitalSettings
                Dim hospital As New HospitalDto
                Dim hospBLL As New HospitalBLL
                Dim hospCriteria As New Criteria
                ' ElementAtOrDefault(0) gives Nothing when no hospital row comes back. Reading
                ' HospitalDecimal then throws, the catch logs it, and the remaining first-load
                ' setup is skipped.
                hospital = hospBLL.Retrieve(hospCriteria).ElementAtOrDefault(0)
                _decimalCount = Convert.ToDecimal(hospital.HospitalDecimal)
                ' Kept in ViewState so the postback branch below can restore the same precision
                ' without querying the hospital again.
                ViewState("DecimalCount") = _decimalCount

                ' With a decimal count of 3 the amount box starts as "0.000".
                txtAmount.Value = FormatNumber(0, Convert.ToInt32(_decimalCount))
                Dim getDate As Boolean
                Dim dte As DateTime
                ' The server date is written out as dd/MM/yyyy text and parsed back with the same
                ' pattern, so the time part is dropped. If parsing fails, dte stays at
                ' DateTime.MinValue.
                getDate = DateTime.TryParseExact(OPPettyCashBLL.GetDate().ToString("dd/MM/yyyy", CultureInfo.InstalledUICulture), "dd/MM/yyyy", CultureInfo.InvariantCulture, DateTimeStyles.AdjustToUniversal, dte)
                lbldate.InnerText =  dte.ToString("dd/MM/yyyy")
                lblpettycashno.InnerText = OPPettyCashBLL.GetPettyCashNo(Session("HoCode"))
                btDelete.Disabled = True
                btnPrint.Disabled = True
                ' When pccslno is absent, Request returns Nothing, which VB compares equal to "",
                ' so only a non-empty value loads a record.
                If Request("pccslno") <> "" Then
                    LoadPettyCash(Request("pccslno").ToString)
                    btnPrint.Disabled = False
                    btDelete.Disabled = False
                End If

                DdlType.Focus()
            Else
                ' ViewState returns an Object, which is converted implicitly back to Decimal here.
                _decimalCount = ViewState("DecimalCount")
            End If


            EditDelRights()
        Catch ex As Exception
            ' The failure is only logged with the method name and raw URL; the page still renders
            ' with whatever state was set before the exception.
            _genFun.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & HttpContext.Current.Request.RawUrl, ex, "", "")
        End Try

    End Sub

    ''' <summary>
    ''' Builds a financial-year label from the server date and the first month of the financial
    ''' year. A first month of 1 gives the four-digit year. Otherwise, with a first month of 4,
    ''' month 5 of a year ending "24" gives "2425", and month 2 of that year gives "2324".
    ''' </summary>
    Private Function GetFinYear() As String

        Dim OPAdvanceBLL As New OPAdvanceBLL
        Dim OPPettyCashBLL As New OPPettyCashBLL

        Dim _Hon_FMONTH As Integer
        Dim _Dat As DateTime
        Dim _FinYr As String
        _FinYr = ""
        Try
            _Dat = OPPettyCashBLL.GetDate
            _Hon_FMONTH = OPAdvanceBLL.GetHON_FMONTH

            If _Hon_FMONTH = 1 Then
                _FinYr = _Dat.Year
            ElseIf _Dat.Month >= _Hon_FMONTH Then
                _FinYr = _Dat.ToString("yy") & (Convert.ToInt64(_Dat.ToString("yy")) + 1).ToString
            Else
                _FinYr = (Convert.ToInt64(_Dat.ToString("yy")) - 1).ToString & _Dat.ToString("yy")
            End If

            Return _FinYr
        Catch ex As Exception
            _genFun.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & HttpContext.Current.Request.RawUrl, ex, "", "")
            ' On any failure the caller receives Nothing instead of a label.
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' The script key joins a seconds-resolution timestamp with a random number so that several
    ''' scripts registered in one request get different keys and are all emitted.
    ''' </summary>
    Private Sub RunScript(Script As String)
        ScriptManager.RegisterClientScriptBlock(Me, Me.GetType(), DateTime.Now.ToString("yyyyMMddHHmmss") & CStr(Rnd(1500)), Script, True)
    End Sub

    ''' <summary>
    ''' Fills the form from the first row returned for the serial number and switches the page to
    ''' edit mode ("E"). It keeps the serial number, cancel flag, original date and user code in
    ''' hidden fields, which btnadvsav_ServerClick later needs for the day-close check. A record
    ''' flagged "C" is shown as Cancelled with its inputs and Save locked; any other record unlocks
    ''' them.
    ''' </summary>
    Private Sub LoadPettyCash(pccslno As String)
        Dim dt As New DataTable
        Try
            dt = OPPettyCashBLL.PettyCashDetails(pccslno)
            If dt.Rows.Count > 0 Then
                DdlType.SelectedValue = dt.Rows(0).Item("PCC_TYPE").ToString
                lblpettycashno.InnerText = dt.Rows(0).Item("PC_NO").ToString

                lbldate.InnerText = dt.Rows(0).Item("PCD_DATE").ToString
                hdnDocode.Value = dt.Rows(0).Item("DO_CODE").ToString
                txtdoctor.Value = dt.Rows(0).Item("DOC_NAME").ToString
                txtDescription.Value = dt.Rows(0).Item("PCC_DESC").ToString
                ' A stored "0.000" is shown as 0 formatted to the decimal count; any other value
                ' is reformatted, so "12.5" with 2 decimals becomes "12.50".
                txtAmount.Value = FormatNumber(IIf(dt.Rows(0).Item("PCN_AMOUNT").ToString <> "0.000", dt.Rows(0).Item("PCN_AMOUNT").ToString, 0), Convert.ToInt32(_decimalCount))

                hdnedit.Value = "E"
                hdnslno.Value = pccslno
                hdncancel.Value = dt.Rows(0).Item("PCC_CANCEL").ToString
                If hdncancel.Value = "C" Then
                    lblCancel.InnerText = "Cancelled"
                    lblCancel.Visible = True
                    txtAmount.Disabled = True
                    txtdoctor.Disabled = True
                    txtDescription.Disabled = True
                    lbldate.Disabled = True
                    DdlType.Enabled = False
                    btSave.Disabled = True
                Else
                    lblCancel.Visible = False
                    txtAmount.Disabled = False
                    txtdoctor.Disabled = False
                    txtDescription.Disabled = False
                    lbldate.Disabled = False
                    DdlType.Enabled = True
                    btSave.Disabled = False
                End If

                ' The audit "before" snapshot: upper-cased type text, doctor code and formatted
                ' amount joined by spaces. It uses the same layout as APC_AFTER in UpdatePettyCash
                ' and DeletePettyCash so the two can be compared.
                hdnpcbefore.Value = DdlType.SelectedItem.Text.ToUpper & " " & hdnDocode.Value & " " & FormatNumber(txtAmount.Value, Convert.ToInt32(_decimalCount))

                hdnEditDate.Value = _genFun.GetDateString(CDate(dt.Rows(0).Item("ORGDATE")), "dd/MM/yyyy")
                hdnUser.Value = dt.Rows(0).Item("US_CODE").ToString
            End If
        Catch ex As Exception
            _genFun.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & HttpContext.Current.Request.RawUrl, ex, "", "")
        End Try
    End Sub

    ''' <summary>
    ''' Validation runs in this order: doctor code reset, amount present, amount nonzero,
    ''' description present, then user rights. The hidden mode then picks the action: "S" saves a
    ''' new entry, "E" updates and "D" cancels. Edit and cancel are both refused for cancelled
    ''' records and when the day-close check returns a positive count.
    ''' </summary>
    Protected Sub btnadvsav_ServerClick(sender As Object, e As EventArgs) Handles btnadvsav.ServerClick
        Try
            Dim GetOpClose As Double
            Dim res As Boolean
            Dim dte As DateTime
            Dim OrgDate As DateTime
            Dim AcDate1 As DateTime
            Dim amount As Decimal

            GetOpClose = 0
            ' Clearing the doctor name also clears its hidden code, so a stale doctor code is not
            ' saved with the entry.
            If txtdoctor.Value = "" Then
                hdnDocode.Value = ""
            End If


            If txtAmount.Value = "" Then
                _genFun.RunScript(Me, "ShowError('Warning','Please enter amount');", False)
                txtAmount.Focus()
                Exit Sub
            End If

            ' Amounts that round to zero at the hospital's precision are refused. For example,
            ' with 2 decimals, 0.004 rounds to 0 and triggers the same warning as an empty box.
            If Not Decimal.TryParse(txtAmount.Value, amount) OrElse Math.Round(amount, Convert.ToInt32(_decimalCount)) = 0 Then
                _genFun.RunScript(Me, "ShowError('Warning','Please enter amount');", False)
                txtAmount.Focus()
                Exit Sub
            End If

            If txtDescription.Value = "" Then
                _genFun.RunScript(Me, "ShowError('Warning','Please enter description');", False)
                txtDescription.Focus()
                Exit Sub
            End If

            ' Each mode needs its own right: Add for "S", Edit for "E" and Delete for "D". These
            ' rights come from EditDelRights, which already ran in Page_Load for this request.
            If (hdnedit.Value = "S" AndAlso Not _UserRights.Add) OrElse (hdnedit.Value = "E" AndAlso Not _UserRights.Edit) OrElse (hdnedit.Value = "D" AndAlso Not _UserRights.Delete) Then
                RunScript("ShowError('Warning','You have no rights to do this')")
                Exit Sub
            End If

            ' After a successful save, the form is reset for a fresh entry, the date and next
            ' petty cash number are re-read from the server, and the client shows the
            ' save-and-print confirmation.
            If hdnedit.Value = "S" Then
                If SavePettyCash() Then
                    btnPrint.Disabled = False
                    btDelete.Disabled = True
                    Clear()
                    res = DateTime.TryParseExact(OPPettyCashBLL.GetDate().ToString("dd/MM/yyyy", CultureInfo.InstalledUICulture), "dd/MM/yyyy", CultureInfo.InvariantCulture, DateTimeStyles.AdjustToUniversal, dte)
                    lbldate.InnerText = dte.ToString("dd/MM/yyyy")
                    lblpettycashno.InnerText = OPPettyCashBLL.GetPettyCashNo(Session("HoCode"))
                    RunScript(" $('#divconfirmation').text('Saved successfully. Do you want to print?'); ShowPrintDialog();")
                Else
                    RunScript("ShowError('Error','Failed to save data')")
                End If

            ElseIf hdnedit.Value = "E" Then
                If hdncancel.Value = "C" Then

                    RunScript("ShowError('Warning','Cannot edit, already cancelled')")
                Else
                    _genFun.ConvertToDate(hdnEditDate.Value.Trim, OrgDate, "dd/MM/yyyy")
                    ' The check uses the serial number, the current OP counter, the record's
                    ' original date and the user who created it. Any positive result means the
                    ' cash for that day has been closed, and the edit is refused.
                    GetOpClose = OPPettyCashBLL.GetOPdayclose(hdnslno.Value, Session("OpCounter").ToString(), OrgDate, hdnUser.Value)
                    If Convert.ToInt32(GetOpClose) > 0 Then
                        RunScript("ShowError('Warning','Cannot edit, cash close is done')")
                    ElseIf UpdatePettyCash() Then
                        btnPrint.Disabled = False
                        btDelete.Disabled = True
                        Clear()
                        ' Unlike the save path, the date is formatted through GetDateString here
                        ' rather than by the parse round-trip.
                        lbldate.InnerText = _genFun.GetDateString(OPPettyCashBLL.GetDate(), "dd/MM/yyyy")
                        lblpettycashno.InnerText = OPPettyCashBLL.GetPettyCashNo(Session("HoCode"))
                        RunScript("ShowError('Info','Data updated successfully')")
                    Else
                        RunScript("ShowError('Error','Failed to update data')")
                    End If
                End If

            ElseIf hdnedit.Value = "D" Then
                ' A cancel is blocked on exactly the same conditions as an edit, so its warnings
                ' reuse the "Cannot edit" wording.
                If hdncancel.Value = "C" Then

                    RunScript("ShowError('Warning','Cannot edit, already cancelled')")
                Else
                    _genFun.ConvertToDate(hdnEditDate.Value.Trim, AcDate1, "dd/MM/yyyy")
                    GetOpClose = OPPettyCashBLL.GetOPdayclose(hdnslno.Value, Session("OpCounter").ToString(), AcDate1, hdnUser.Value)
                    If Convert.ToInt32(GetOpClose) > 0 Then
                        RunScript("ShowError('Warning','Cannot edit, cash close is done')")
                    ElseIf DeletePettyCash() Then
                        ' Reloading the record after cancelling shows its new Cancelled state and
                        ' locks the inputs. LoadPettyCash also sets the mode back to "E".
                        LoadPettyCash(hdnslno.Value)
                        RunScript("ShowError('Info','Data deleted successfully')")
                    Else
                        RunScript("ShowError('Error','Failed to delete data')")
                    End If
                End If
            End If


        Catch ex As Exception
            _genFun.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & HttpContext.Current.Request.RawUrl, ex, "", "")
        End Try

    End Sub

    ''' <summary>
    ''' Puts the page back into new-entry mode ("S"). The integer 0 assigned to SelectedValue is
    ''' converted to the string "0".
    ''' </summary>
    Private Sub Clear()
        DdlType.SelectedValue = 0
        txtdoctor.Value = ""
        txtAmount.Value = ""
        txtDescription.InnerText = ""
        hdnedit.Value = "S"
        btDelete.Disabled = True
        btnPrint.Disabled = True
    End Sub

    ''' <summary>
    ''' Builds a new petty cash record. Dropdown value 0 maps to type "R" and any other value to
    ''' "P". Apostrophes are stripped from the description. The date comes from the date label, and
    ''' an unparsable date stops the save with a warning. When Module is "PB", the pharmacy counter
    ''' and the pharmacy save method are used; otherwise the OP ones are. The audit DTO is passed
    ''' empty.
    ''' </summary>
    Private Function SavePettyCash() As Boolean

        Dim _PaidDto As New OPPettyCashDto
        Dim PCdate As DateTime
        Try
            If DdlType.SelectedValue = 0 Then
                _PaidDto.PCC_TYPE = "R"
            Else
                _PaidDto.PCC_TYPE = "P"
            End If
            _PaidDto.DoCode = hdnDocode.Value
            _PaidDto.PCN_AMOUNT = txtAmount.Value
            _PaidDto.PCC_DESC = txtDescription.InnerText.Replace("'", "").Trim
            Dim slno As String
            ' The first two characters of the serial number returned for the current year are
            ' replaced by the hospital code. For example, "XX0001" with code "H1" becomes
            ' "H10001". The result is also kept in hdnslno.
            slno = OPPettyCashBLL.GetSlNo(DateTime.Now.Year, Session("HoCode").ToString())
            slno = slno.Remove(0, 2)
            slno = slno.Insert(0, Session("HoCode").ToString())
            hdnslno.Value = slno
            _PaidDto.PCC_SLNO = slno
            ' The cancel flag is set to the literal text "NULL", while a cancelled record holds
            ' "C".
            _PaidDto.PCC_CANCEL = "NULL"
            _PaidDto.PC_NO = lblpettycashno.InnerText
            If _genFun.ConvertToDate(lbldate.InnerText, PCdate, "dd/MM/yyyy") Then
                _PaidDto.PCD_DATE = PCdate
            Else
                RunScript("ShowError('Warning','Enter valid date');")
                lbldate.InnerText = ""
                txtreason.Focus()
                Return False
            End If
            _PaidDto.US_CODE = Session("UserCode").ToString
            If Request("Module") = "PB" Then
                _PaidDto.CN_CODE = Session("PHCounter").ToString
            Else
                _PaidDto.CN_CODE = Session("OpCounter").ToString
            End If
            _PaidDto.PCC_MHCODE = Session("HoCode").ToString

            '----Save Info Log-------
            Dim _ApplogDto As New ApplogDto

            ' The mode value passed to the data layer tells it this is an insert.
            hdnedit.Value = "S"
            If Request("Module") = "PB" Then
                Return OPPettyCashBLL.SavePettyCashPharmacy(_PaidDto, _ApplogDto, hdnedit.Value)
            Else
                Return OPPettyCashBLL.SavePettyCash(_PaidDto, _ApplogDto, hdnedit.Value)
            End If

        Catch ex As Exception
            _genFun.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & HttpContext.Current.Request.RawUrl, ex, "", "")
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Rebuilds type, doctor, amount, description and counter from the form for the record in
    ''' hdnslno. It also fills an audit entry with action "M", the snapshot captured when the record
    ''' was loaded as "before", the current values as "after", and the reason from hidReason with
    ''' apostrophes removed.
    ''' </summary>
    Private Function UpdatePettyCash() As Boolean

        Dim _PaidDto As New OPPettyCashDto
        Dim PCdate As DateTime
        Try
            If DdlType.SelectedValue = 0 Then
                _PaidDto.PCC_TYPE = "R"
            Else
                _PaidDto.PCC_TYPE = "P"
            End If
            _PaidDto.DoCode = hdnDocode.Value
            _PaidDto.PCN_AMOUNT = txtAmount.Value
            _PaidDto.PCC_DESC = txtDescription.InnerText.Replace("'", "").Trim
            If Request("Module") = "PB" Then
                _PaidDto.CN_CODE = Session("PHCounter").ToString
            Else
                _PaidDto.CN_CODE = Session("OpCounter").ToString
            End If
            _PaidDto.PCC_SLNO = hdnslno.Value
            Dim _ApplogDto As New ApplogDto
            _ApplogDto.APC_MODULE = "OP"
            _ApplogDto.APC_DOCNO = lblpettycashno.InnerText
            If _genFun.ConvertToDate(lbldate.InnerText, PCdate, "dd/MM/yyyy") Then
                ' The document date is the label's date followed by the current time of day in
                ' 12-hour form.
                _ApplogDto.APD_DOCDATE = PCdate & " " & TimeOfDay.ToString("hh:mm:ss tt")
            Else
                RunScript("ShowError('Warning','Enter valid date');")
                lblpettycashno.InnerText = ""
                txtreason.Focus()
                Return False
            End If
            _ApplogDto.APC_TYPE = "PETTY CASH"
            _ApplogDto.APC_BEFORE = hdnpcbefore.Value
            _ApplogDto.APC_ACTION = "M"
            ' Same layout as the before snapshot: upper-cased type, doctor code and formatted
            ' amount joined by spaces.
            _ApplogDto.APC_AFTER = DdlType.SelectedItem.Text.ToUpper & " " & hdnDocode.Value & " " & FormatNumber(txtAmount.Value, Convert.ToInt32(_decimalCount))
            _ApplogDto.PT_NO = lblpettycashno.InnerText.Trim
            _ApplogDto.US_CODE = Session("UserCode").ToString
            _ApplogDto.CREATED_US_CODE = Session("UserCode").ToString
            _ApplogDto.APC_MHCODE = Session("HoCode").ToString
            _ApplogDto.APC_REASON = hidReason.Value.Replace("'", "").Trim

            '----Save Info Log-------
            hdnedit.Value = "E"
            If Request("Module") = "PB" Then
                Return OPPettyCashBLL.SavePettyCashPharmacy(_PaidDto, _ApplogDto, hdnedit.Value)
            Else
                Return OPPettyCashBLL.SavePettyCash(_PaidDto, _ApplogDto, hdnedit.Value)
            End If

        Catch ex As Exception
            _genFun.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & HttpContext.Current.Request.RawUrl, ex, "", "")
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Does not remove the row. It sends only the serial number with cancel flag "C", plus an audit
    ''' entry with action "C". Unlike the update, the audit module becomes "PB" for pharmacy
    ''' requests.
    ''' </summary>
    Private Function DeletePettyCash() As Boolean

        Dim _PaidDto As New OPPettyCashDto
        Dim PCdate As DateTime
        Try
            _PaidDto.PCC_CANCEL = "C"
            _PaidDto.PCC_SLNO = hdnslno.Value

            '----Save Info Log-------
            Dim _ApplogDto As New ApplogDto
            _ApplogDto.APC_MODULE = "OP"
            _ApplogDto.APC_DOCNO = lblpettycashno.InnerText
            If _genFun.ConvertToDate(lbldate.InnerText, PCdate, "dd/MM/yyyy") Then
                _ApplogDto.APD_DOCDATE = PCdate & " " & TimeOfDay.ToString("hh:mm:ss tt")
            Else
                RunScript("ShowError('Warning','Enter valid date');")
                lblpettycashno.InnerText = ""
                txtreason.Focus()
                Return False
            End If
            _ApplogDto.APC_TYPE = "PETTY CASH"
            _ApplogDto.APC_BEFORE = hdnpcbefore.Value
            _ApplogDto.APC_ACTION = "C"
            _ApplogDto.APC_AFTER = DdlType.SelectedItem.Text.ToUpper & " " & hdnDocode.Value & " " & FormatNumber(txtAmount.Value, Convert.ToInt32(_decimalCount))
            _ApplogDto.PT_NO = lblpettycashno.InnerText.Trim
            _ApplogDto.US_CODE = Session("UserCode").ToString
            _ApplogDto.CREATED_US_CODE = Session("UserCode").ToString
            _ApplogDto.APC_MHCODE = Session("HoCode").ToString
            _ApplogDto.APC_REASON = hidReason.Value.Replace("'", "").Trim

            hdnedit.Value = "D"
            If Request("Module") = "PB" Then
                _ApplogDto.APC_MODULE = "PB"
                Return OPPettyCashBLL.SavePettyCashPharmacy(_PaidDto, _ApplogDto, hdnedit.Value)
            Else
                Return OPPettyCashBLL.SavePettyCash(_PaidDto, _ApplogDto, hdnedit.Value)
            End If

        Catch ex As Exception
            _genFun.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & HttpContext.Current.Request.RawUrl, ex, "", "")
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Reads the user's rights for the "OPPETTYCASH" screen of module "OP" at the current hospital.
    ''' For a loaded record (hdnslno set), Save follows the Edit right and Delete follows the Delete
    ''' right. For a new entry, Save follows the Add right and Delete's visibility is left
    ''' unchanged.
    ''' </summary>
    Private Sub EditDelRights()
        Dim objUserProfileDAL As New UserProfileDAL
        _UserRights = objUserProfileDAL.GetUserRightsByUniqueid(Session("UserCode"), "OP", "OPPETTYCASH", Session("HoCode"))
        If hdnslno.Value <> "" Then
            If _UserRights.Edit = True Then
                btSave.Visible = True
            Else
                btSave.Visible = False
            End If
            If _UserRights.Delete = True Then
                btDelete.Visible = True
            Else
                btDelete.Visible = False
            End If
        Else
            If _UserRights.Add = True Then
                btSave.Visible = True
            Else
                btSave.Visible = False
            End If
        End If
    End Sub


End Class
