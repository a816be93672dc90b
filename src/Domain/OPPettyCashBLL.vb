Imports Cylaza.Mediware.CAS.SqlDataLayer
Imports Npgsql

Namespace Cylaza.Mediware.CAS.Domain
    Public Class OPPettyCashBLL
        Public Function GetDate() As DateTime
            ' Reads the database server's local time, so the date shown and saved follows that
            ' clock rather than the web server's.
            Return SqlHelper.GetScalar("SELECT localtimestamp")
        End Function

        Public Function GetPettyCashNo(hoCode As String) As Integer
            ' The highest pc_no for the hospital plus one: with 41 as the highest it gives 42, and
            ' COALESCE gives 1 when the hospital has no entries yet.
            Return SqlHelper.GetScalar("SELECT COALESCE(MAX(pc_no), 0) + 1 FROM petty_cash WHERE pcc_mhcode = @p0", hoCode)
        End Function

        ' Two characters for the hospital, the year, then a running number that no two calls share.
        Public Function GetSlNo(year As Integer, hoCode As String) As String
            ' The code is padded and cut to two characters ("1" becomes "01", "123" becomes "12"),
            ' and the sequence value is padded to six digits (57 gives "000057").
            Return hoCode.PadLeft(2, "0"c).Substring(0, 2) & year & CLng(SqlHelper.GetScalar("SELECT nextval('pcc_slno_seq')")).ToString("000000")
        End Function

        Public Function PettyCashDetails(slno As String) As DataTable
            ' Reshapes the row for the page: type 'R' becomes '0' and any other type '1', and the
            ' date comes both as DD/MM/YYYY text and raw as orgdate; the LEFT JOIN keeps an entry
            ' whose doctor code matches no doctor, with a null doc_name. An unknown serial gives
            ' an empty table.
            Return SqlHelper.GetTable("SELECT CASE p.pcc_type WHEN 'R' THEN '0' ELSE '1' END AS pcc_type, p.pc_no, to_char(p.pcd_date, 'DD/MM/YYYY') AS pcd_date, p.do_code, d.doc_name, p.pcc_desc, p.pcn_amount, p.pcc_cancel, p.pcd_date AS orgdate, p.us_code FROM petty_cash p LEFT JOIN doctor d ON d.do_code = p.do_code WHERE p.pcc_slno = @p0", slno)
        End Function

        ' How many cash-day closes stand for the counter, date and user.
        Public Function GetOPdayclose(slno As String, counter As String, closeDate As DateTime, userCode As String) As Long
            Return SqlHelper.GetScalar("SELECT COUNT(*) FROM cash_close WHERE cn_code = @p0 AND close_date = @p1 AND us_code = @p2", counter, closeDate, userCode)
        End Function

        ' Mode "S" inserts the entry; "E" updates it and "D" cancels it, each with its log row. All or nothing.
        Public Function SavePettyCash(dto As OPPettyCashDto, log As ApplogDto, mode As String) As Boolean
            ' Both are disposed on every exit, and disposing an uncommitted transaction rolls it
            ' back, so a Return False or an exception leaves nothing half written.
            Using con As NpgsqlConnection = SqlHelper.Open(), tx As NpgsqlTransaction = con.BeginTransaction()
                Dim cmd As NpgsqlCommand
                If mode = "S" Then
                    ' SqlHelper.Command names parameters by position, so the argument order here
                    ' must follow @p0 to @p10.
                    cmd = SqlHelper.Command(con, "INSERT INTO petty_cash (pcc_slno, pc_no, pcc_type, do_code, pcn_amount, pcc_desc, pcc_cancel, pcd_date, us_code, cn_code, pcc_mhcode) VALUES (@p0, @p1, @p2, @p3, @p4, @p5, @p6, @p7, @p8, @p9, @p10)",
                        dto.PCC_SLNO, dto.PC_NO, dto.PCC_TYPE, dto.DoCode, dto.PCN_AMOUNT, dto.PCC_DESC, dto.PCC_CANCEL, dto.PCD_DATE, dto.US_CODE, dto.CN_CODE, dto.PCC_MHCODE)
                ElseIf mode = "E" Then
                    ' pcc_slno as @p0 finds the row; the number, date, user, cancel flag and
                    ' hospital keep their saved values.
                    cmd = SqlHelper.Command(con, "UPDATE petty_cash SET pcc_type = @p1, do_code = @p2, pcn_amount = @p3, pcc_desc = @p4, cn_code = @p5 WHERE pcc_slno = @p0",
                        dto.PCC_SLNO, dto.PCC_TYPE, dto.DoCode, dto.PCN_AMOUNT, dto.PCC_DESC, dto.CN_CODE)
                ElseIf mode = "D" Then
                    cmd = SqlHelper.Command(con, "UPDATE petty_cash SET pcc_cancel = @p1 WHERE pcc_slno = @p0", dto.PCC_SLNO, dto.PCC_CANCEL)
                Else
                    ' Any other mode returns before a command runs, so nothing is written.
                    Return False
                End If
                ' Zero rows affected means no entry has that serial; returning here skips the
                ' commit, so the transaction rolls back.
                If cmd.ExecuteNonQuery() = 0 Then Return False
                ' Only edits and cancels get an audit row; a new entry writes none.
                If mode <> "S" Then
                    SqlHelper.Command(con, "INSERT INTO app_log (apc_module, apc_docno, apd_docdate, apc_type, apc_before, apc_action, apc_after, pt_no, us_code, created_us_code, apc_mhcode, apc_reason) VALUES (@p0, @p1, @p2, @p3, @p4, @p5, @p6, @p7, @p8, @p9, @p10, @p11)",
                        log.APC_MODULE, log.APC_DOCNO, log.APD_DOCDATE, log.APC_TYPE, log.APC_BEFORE, log.APC_ACTION, log.APC_AFTER, log.PT_NO, log.US_CODE, log.CREATED_US_CODE, log.APC_MHCODE, log.APC_REASON).ExecuteNonQuery()
                End If
                ' The commit comes after both writes, so the change and its log row stand or fall
                ' together.
                tx.Commit()
                Return True
            End Using
        End Function

        ' The pharmacy module's entries stand beside the OP ones; the page sets their counter.
        Public Function SavePettyCashPharmacy(dto As OPPettyCashDto, log As ApplogDto, mode As String) As Boolean
            ' Pharmacy entries go to the same table under the same modes and rollback rules.
            Return SavePettyCash(dto, log, mode)
        End Function
    End Class
End Namespace
