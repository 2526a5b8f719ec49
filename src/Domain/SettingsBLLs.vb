Imports Cylaza.Sysatro.CAS.Core

Namespace Cylaza.Sysatro.CAS.Domain

    Public Class AppsettingsBLL
        ''' <summary>The file types that may be attached, as a comma separated list of extensions.</summary>
        Public Function GetDocumentFileTypes() As String
            ' Both empty cases end as "": If covers Nothing (no row), and DBNull.Value.ToString
            ' gives "" for a NULL value.
            Return If(Scalar("select setting_value from app_settings where setting_key = 'DocumentFileTypes'"), "").ToString()
        End Function
    End Class

    Public Class SettingsBLL
        Public Function GetHospitalSettings() As HospitalSettingsDto
            Dim settings As New HospitalSettingsDto
            ' Reads every setting row and keeps only the four keys it knows. Other keys are
            ' ignored, a missing key keeps the DTO's "", and a key seen twice keeps the later
            ' row's value.
            For Each row As DataRow In GetTable("select setting_key, setting_value from app_settings").Rows
                Select Case row("setting_key").ToString()
                    Case "FtpImagePath" : settings.FtpImagePath = row("setting_value")
                    Case "FtpUserName" : settings.FtpUserName = row("setting_value")
                    Case "FtpPassword" : settings.FtpPassword = row("setting_value")
                    Case "WebImagePath" : settings.WebImagePath = row("setting_value")
                End Select
            Next
            Return settings
        End Function
    End Class

    Public Class PatientFileBLL
        Public Function GetScannedFilePath(ByVal ptNo As String) As DataTable
            ' The patient's file-store rows: the FTP path with its sign-in and the HTTP path. The
            ' rows come back as they are, zero or more.
            Return GetTable("select sfc_ftppath, sfc_ftppathusname, sfc_ftppathpwd, sfc_httppath from patient_scanned_path where pt_no = @pt", "@pt", ptNo)
        End Function
    End Class

    Public Class HospitalBLL
        Public Function Retrieve(ByVal cri As Criteria) As List(Of HospitalDto)
            Dim hospitals As New List(Of HospitalDto)
            For Each row As DataRow In RetrieveAsDt().Rows
                ' Reads the quoted aliases of RetrieveAsDt. Central must be exactly "Y" for
                ' CentralHospital to be True.
                hospitals.Add(New HospitalDto With {.HospitalCode = row("HospitalCode"), .HospitalName = row("HospitalName"), .CentralHospital = row("Central") = "Y"})
            Next
            Return hospitals
        End Function

        Public Function RetrieveAsDt() As DataTable
            ' Double quotes keep the aliases' mixed case in PostgreSQL, matching the names that
            ' Retrieve reads. The rows are sorted by hospital code.
            Return GetTable("select mh_code as ""HospitalCode"", mhc_desc as ""HospitalName"", mhc_central as ""Central"" from hospital order by mh_code")
        End Function
    End Class

    Public Class UserProfileBLL
        ''' <summary>The hospitals that the user works for.</summary>
        Public Function GetUserGroups(ByVal userCode As String) As DataTable
            ' Hospitals come through user_hospital, so a user with no link rows gets an empty
            ' table.
            Return GetTable("select h.mh_code, h.mhc_desc from user_hospital uh join hospital h on h.mh_code = uh.mh_code where uh.us_code = @us order by h.mh_code", "@us", userCode)
        End Function
    End Class

    Public Class MenuBLL
        ''' <summary>The user's rights (CMENU_UNIQUEID) in a module of a hospital.</summary>
        Public Function GetUserMenuData(ByVal hoCode As String, ByVal userCode As String, ByVal userName As String, ByVal moduleCode As String, ByVal menuType As String, ByVal parentMenu As String) As DataTable
            ' Only the hospital, the user and the module filter the rows; each row is one
            ' cmenu_uniqueid the user holds there.
            Return GetTable("select cmenu_uniqueid from crm_menu where mh_code = @mh and us_code = @us and cmenu_module = @module",
                            "@mh", hoCode, "@us", userCode, "@module", moduleCode)
        End Function
    End Class

End Namespace
