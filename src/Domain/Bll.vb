Imports Cylaza.Mediware.CAS.SqlDataLayer

Namespace Cylaza.Mediware.CAS.Domain
    Public Class Criteria
    End Class

    Public Class SettingsBLL
        Public Function GetHospitalSettings() As HospitalSettingsDto
            Return New HospitalSettingsDto
        End Function
    End Class

    Public Class HospitalBLL
        Public Function Retrieve(hospCriteria As Criteria) As List(Of HospitalDto)
            Dim hospitals As New List(Of HospitalDto)
            ' Produces one HospitalDto for each hospital row, in ho_code order, carrying only
            ' ho_decimal.
            For Each row As DataRow In SqlHelper.GetTable("SELECT ho_decimal FROM hospital ORDER BY ho_code").Rows
                ' The column value comes back as Object and is converted to Integer on assignment.
                hospitals.Add(New HospitalDto With {.HospitalDecimal = row("ho_decimal")})
            Next
            Return hospitals
        End Function
    End Class

    Public Class OPAdvanceBLL
        ' The first month of the financial year, of the hospital that HospitalBLL.Retrieve lists first.
        Public Function GetHON_FMONTH() As Integer
            ' LIMIT 1 after ORDER BY ho_code picks the row with the lowest code; the Object from
            ' GetScalar is converted to Integer on return.
            Return SqlHelper.GetScalar("SELECT hon_fmonth FROM hospital ORDER BY ho_code LIMIT 1")
        End Function
    End Class
End Namespace
