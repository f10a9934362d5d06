Namespace Cylaza.Mediware.CAS.Domain

    Public Class SettingsBLL

        ''' <summary>The signed-in hospital's settings: where the image store is over FTP and over HTTP.</summary>
        Public Function GetHospitalSettings() As HospitalSettingsDto
            ' Reads the row of the session's HoCode, so it needs a request with session state.
            ' With no row, every property stays Nothing.
            Dim dt As DataTable = Db.Table("SELECT ftp_image_path, ftp_user_name, ftp_password, web_image_path FROM hospital_settings WHERE ho_code = @p0", HttpContext.Current.Session("HoCode"))
            Dim oDto As New HospitalSettingsDto
            If dt.Rows.Count > 0 Then
                ' Appending "" turns a DBNull column into an empty string rather than failing the
                ' string assignment.
                oDto.FtpImagePath = dt.Rows(0)("ftp_image_path") & ""
                oDto.FtpUserName = dt.Rows(0)("ftp_user_name") & ""
                oDto.FtpPassword = dt.Rows(0)("ftp_password") & ""
                oDto.WebImagePath = dt.Rows(0)("web_image_path") & ""
            End If
            Return oDto
        End Function

        Public Function GetDoctorSettings(ByVal sDoCode As String) As DoctorSettingsDto
            Dim dt As DataTable = Db.Table("SELECT load_prev_dyn_data FROM doctor_settings WHERE do_code = @p0", sDoCode)
            ' AndAlso keeps CBool from reading a row that isn't there, so a doctor without a
            ' settings row gets False.
            Return New DoctorSettingsDto With {.LoadPrevDynData = dt.Rows.Count > 0 AndAlso CBool(dt.Rows(0)(0))}
        End Function

    End Class

    Public Class PatientBLL

        ''' <summary>The patient with the admission (sIpNo) or the OP visit (sVisitNo) and the doctor asked for.</summary>
        Public Function GetPatientById(ByVal sPtNo As String, ByVal sOPIP As String, ByVal sIpNo As String, ByVal sVisitNo As String, ByVal sDoCode As String) As DataTable
            ' Db numbers the values in the order they follow the SQL, so sPtNo is @p0, sIpNo @p1,
            ' sVisitNo @p2, sDoCode @p3 and sOPIP @p4. The admission join also requires @p4 =
            ' 'IP', so for any other sOPIP the admission columns come back null. The query yields
            ' no row when pt_no is unknown. pt_age is the whole years from age().
            Return Db.Table("SELECT p.pt_no, p.pt_name, p.pt_gender, to_char(p.pt_dob, 'DD/MM/YYYY') AS pt_dob, date_part('year', age(p.pt_dob))::int AS pt_age, p.pt_address," &
                            " a.ip_no, to_char(a.admit_date, 'DD/MM/YYYY') AS admit_date, a.ward, v.vsc_slno, to_char(v.vsc_date, 'DD/MM/YYYY') AS vsc_date, d.do_name" &
                            " FROM patients p LEFT JOIN ip_admissions a ON a.pt_no = p.pt_no AND a.ip_no = @p1 AND @p4 = 'IP'" &
                            " LEFT JOIN op_visits v ON v.pt_no = p.pt_no AND v.vsc_slno = @p2 LEFT JOIN doctors d ON d.do_code = @p3 WHERE p.pt_no = @p0",
                            sPtNo, sIpNo, sVisitNo, sDoCode, sOPIP)
        End Function

    End Class

    Public Class PatientFileBLL

        Public Function GetScannedFilePath(ByVal sPtNo As String) As DataTable
            ' One row per stored scan path of the patient; an empty table when there is none.
            Return Db.Table("SELECT sfc_ftppath, sfc_ftppathusname, sfc_ftppathpwd FROM patient_scan_paths WHERE pt_no = @p0", sPtNo)
        End Function

    End Class

    Public Class DoctorBLL

        ''' <summary>The doctors of the hospital that fit sWhere, a condition on the doctors table A.</summary>
        Public Function GetDatatable(ByVal sWhere As String, ByVal sHoCode As String, ByVal sOrderBy As String, ByVal sColumns As String) As DataTable
            ' sWhere is placed into the SQL text as written, so it must be a complete condition on
            ' alias A. Only do_code and DocName come back.
            Return Db.Table("SELECT A.do_code, A.do_name AS DocName FROM doctors A WHERE " & sWhere & " AND A.ho_code = @p0", sHoCode)
        End Function

    End Class

    Public Class OpConsultBLL

        Public Sub UpdateRsltReadyStatus(ByVal sVisitNo As String, ByVal sDoCode As String)
            ' Changes the visit only while it belongs to sDoCode; another doctor's visit stays as
            ' it is.
            Db.Execute("UPDATE op_visits SET rslt_ready = 'Y' WHERE vsc_slno = @p0 AND do_code = @p1", sVisitNo, sDoCode)
        End Sub

        Public Function GetReconsultstatus(ByVal sVisitNo As String, ByVal sDoCode As String) As DataTable
            Return Db.Table("SELECT vsc_status, reconsult FROM op_visits WHERE vsc_slno = @p0 AND do_code = @p1", sVisitNo, sDoCode)
        End Function

        Public Function ChangeReconsultStatus(ByVal sVisitNo As String, ByVal sDoCode As String) As Boolean
            ' True only when a row of that visit and doctor was changed; an unknown visit, or one
            ' of another doctor, gives False.
            Return Db.Execute("UPDATE op_visits SET reconsult = 'N' WHERE vsc_slno = @p0 AND do_code = @p1", sVisitNo, sDoCode) > 0
        End Function

        ''' <summary>A visit can be edited until it is closed (status X).</summary>
        Public Function IsEditable(ByVal sVisitNo As String, ByVal sPtNo As String, ByVal sDoCode As String) As Boolean
            ' All three of visit, patient and doctor must match. A null vsc_status makes the <>
            ' test null in SQL, so such a visit counts as not editable.
            Return Db.Table("SELECT 1 FROM op_visits WHERE vsc_slno = @p0 AND pt_no = @p1 AND do_code = @p2 AND vsc_status <> 'X'", sVisitNo, sPtNo, sDoCode).Rows.Count > 0
        End Function

    End Class

    Public Class IPDischargeBLL

        ''' <summary>The discharge date of the admission, or "" while the patient is in.</summary>
        Public Function CheckDischarge(ByVal sIpNo As String) As String
            Dim dt As DataTable = Db.Table("SELECT to_char(dis_date, 'DD/MM/YYYY') FROM ip_discharges WHERE ip_no = @p0", sIpNo)
            ' DBNull.ToString() is "", so an admission whose discharge row has no date also reads
            ' as "".
            Return If(dt.Rows.Count > 0, dt.Rows(0)(0).ToString(), "")
        End Function

    End Class

    Public Class IntakeOutputBLL

        Public Function GetIntakeDrainageSum(ByVal sIpNo As String, ByVal dtDay As Date) As DataTable
            ' FILTER sums each type apart, and COALESCE turns the null of no rows into 0, so the
            ' result has exactly one row. For example, intakes of 200 and 150 and one drainage of
            ' 100 that day give intake_sum 350 and drain_sum 100. The ::date casts compare by
            ' calendar day, so dtDay's time of day is ignored.
            Return Db.Table("SELECT COALESCE(SUM(io_qty) FILTER (WHERE io_type = 'I'), 0) AS intake_sum, COALESCE(SUM(io_qty) FILTER (WHERE io_type = 'D'), 0) AS drain_sum" &
                            " FROM intake_output WHERE ip_no = @p0 AND io_time::date = @p1::date", sIpNo, dtDay)
        End Function

    End Class

    Public Class UserProfileBLL

        ''' <summary>The user's rights on the menu item; none where no rights are recorded.</summary>
        Public Function GetUserRightsByUniqueid(ByVal sUserCode As String, ByVal sModule As String, ByVal sMenuUniqueId As String, ByVal sHoCode As String) As UserRightsDto
            ' Matches on user, menu item and hospital only.
            Dim dt As DataTable = Db.Table("SELECT can_add, can_edit FROM user_rights WHERE usc_code = @p0 AND menu_uniqueid = @p1 AND ho_code = @p2", sUserCode, sMenuUniqueId, sHoCode)
            Dim oDto As New UserRightsDto
            If dt.Rows.Count > 0 Then
                oDto.Add = CBool(dt.Rows(0)("can_add"))
                oDto.Edit = CBool(dt.Rows(0)("can_edit"))
            End If
            Return oDto
        End Function

    End Class

End Namespace
