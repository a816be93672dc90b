Namespace Cylaza.Mediware.CAS.Domain
    ''' <summary>
    ''' Carries one petty cash entry to SavePettyCash, where each property feeds the petty_cash
    ''' column of the same name (DoCode feeds do_code); mode S writes them all, E only type, doctor,
    ''' amount, description and counter, D only the cancel flag.
    ''' </summary>
    Public Class OPPettyCashDto
        Public Property PCC_SLNO As String
        Public Property PC_NO As Integer
        Public Property PCC_TYPE As String
        Public Property DoCode As String
        Public Property PCN_AMOUNT As Decimal
        Public Property PCC_DESC As String
        ''' <summary>
        ''' Mode D writes this value into pcc_cancel, keyed by PCC_SLNO.
        ''' </summary>
        Public Property PCC_CANCEL As String
        Public Property PCD_DATE As DateTime
        Public Property US_CODE As String
        Public Property CN_CODE As String
        Public Property PCC_MHCODE As String
    End Class

    ''' <summary>
    ''' One audit row for app_log. SavePettyCash writes it only in modes E and D, inside the same
    ''' transaction as the change.
    ''' </summary>
    Public Class ApplogDto
        Public Property APC_MODULE As String
        Public Property APC_DOCNO As String
        Public Property APD_DOCDATE As String
        Public Property APC_TYPE As String
        Public Property APC_BEFORE As String
        Public Property APC_ACTION As String
        Public Property APC_AFTER As String
        Public Property PT_NO As String
        Public Property US_CODE As String
        Public Property CREATED_US_CODE As String
        Public Property APC_MHCODE As String
        Public Property APC_REASON As String
    End Class

    Public Class HospitalDto
        ''' <summary>
        ''' Filled from hospital.ho_decimal by HospitalBLL.Retrieve.
        ''' </summary>
        Public Property HospitalDecimal As Integer
    End Class

    Public Class HospitalSettingsDto
    End Class

    ''' <summary>
    ''' Filled by UserProfileDAL from user_rights; all three stay False when the user has no row
    ''' there.
    ''' </summary>
    Public Class UserRightsDto
        Public Property Add As Boolean
        Public Property Edit As Boolean
        Public Property Delete As Boolean
    End Class
End Namespace
