Imports Cylaza.Mediware.CAS.Core
Imports Npgsql

Namespace Cylaza.Mediware.CAS.Domain

    ''' <summary>
    ''' The lab result data of the result entry pages. Arguments that a page passes empty filter
    ''' nothing; those named unused are taken for the callers' sake and filter nothing here.
    ''' </summary>
    Public Class LabResultBLL

        ''' <summary>
        ''' Reads the first labparameter row for the hospital and lab, and CChar keeps the first
        ''' character of each value. When no row matches, both properties keep Char's default,
        ''' Chr(0), so a test for "Y" and a test for "N" both fail.
        ''' </summary>
        Public Function GetLabParameter(ByVal hoCode As String, ByVal lbCode As String) As LABParameterSettingDTO
            Dim setting As New LABParameterSettingDTO
            Dim table As DataTable = DataAccess.Query("SELECT worklistrequired, screquired FROM labparameter WHERE ho_code = @p0 AND lb_code = @p1", hoCode, lbCode)
            If table.Rows.Count > 0 Then
                setting.WorkListRequired = CChar(table.Rows(0)("worklistrequired"))
                setting.SCRequired = CChar(table.Rows(0)("screquired"))
            End If
            Return setting
        End Function

        ''' <summary>The billed test with its patient, bill, sample and procedure.</summary>
        Public Function GetNormalValueResult(ByVal bmcSlno As String, ByVal unused1 As String, ByVal lbCode As String, ByVal hoCode As String, ByVal pdCode As String, ByVal bmcCnt As String, ByVal unused2 As String, ByVal unused3 As String) As DataTable
            ' The SQL takes its values in a different order from the arguments: @p0 bmcSlno, @p1
            ' bmcCnt, @p2 pdCode, @p3 lbCode, @p4 hoCode. Only an empty string switches a filter
            ' off, because Nothing is sent as NULL and then neither side of the OR is true. The
            ' lateral subquery counts whole minutes since the sample date: 130 minutes gives
            ' elapsetime "2:10" and actelapsetime 130. Without a sample row, both are NULL.
            Return DataAccess.Query(
                "SELECT tr.tsc_pdcodesub, b.bm_no, pt.sac_alias, pt.ptc_name, pt.ptn_yearage, pt.ptn_monthage, pt.ptn_dayage, b.bmc_ipop, d.doc_name, pt.pt_no, pt.ptc_sex," &
                " h.hospitalname, tr.smc_slno, e.mins / 60 || ':' || lpad((e.mins % 60)::text, 2, '0') AS elapsetime, e.mins AS actelapsetime, p.pdn_duration, tr.tsc_worklistno," &
                " s.smc_date, b.bmd_date, pt.ttc_pttype, tr.tsc_checked, tr.tsc_resulthide, p.pdc_name AS test" &
                " FROM testresult tr JOIN bill b ON b.bmc_slno = tr.bmc_slno JOIN patient pt ON pt.pt_no = b.pt_no JOIN hospital h ON h.ho_code = b.ho_code" &
                " JOIN procedure p ON p.pd_code = tr.tsc_pdcodesub LEFT JOIN doctor d ON d.doc_code = b.doc_code LEFT JOIN sample s ON s.smc_slno = tr.smc_slno" &
                " CROSS JOIN LATERAL (SELECT floor(extract(epoch FROM now() - s.smc_date) / 60)::int AS mins) e" &
                " WHERE tr.bmc_slno = @p0 AND (@p1 = '' OR tr.bmc_cnt = @p1) AND (@p2 = '' OR tr.pd_code = @p2) AND (@p3 = '' OR tr.lb_code = @p3) AND (@p4 = '' OR b.ho_code = @p4)",
                bmcSlno, bmcCnt, pdCode, lbCode, hoCode)
        End Function

        ''' <summary>
        ''' Reaches the technician through appuser.lt_code. The table is empty for an unknown user
        ''' or for a user with no technician.
        ''' </summary>
        Public Function GetDefaultLabTechnician(ByVal userCode As String) As DataTable
            Return DataAccess.Query("SELECT t.lt_code, t.ltc_desc FROM appuser u JOIN labtechnician t ON t.lt_code = u.lt_code WHERE u.user_code = @p0", userCode)
        End Function

        ''' <summary>
        ''' The name matches anywhere in ltc_desc, ignoring case, so an empty name lists every
        ''' technician, and % or _ in the name act as wildcards. Code comes before name because
        ''' LabLookup reads row(0) as the value and row(1) as the label.
        ''' </summary>
        Public Function GetLabTechnician(ByVal name As String, ByVal code As String) As DataTable
            Return DataAccess.Query("SELECT lt_code, ltc_desc FROM labtechnician WHERE ltc_desc ILIKE '%' || @p0 || '%' AND (@p1 = '' OR lt_code = @p1) ORDER BY ltc_desc", name, code)
        End Function

        ''' <summary>
        ''' Uses the same substring match as GetLabTechnician and the same code-then-name column
        ''' order that LabLookup reads by position.
        ''' </summary>
        Public Function GetSpecimens(ByVal name As String) As DataTable
            Return DataAccess.Query("SELECT sm_code, smc_desc FROM specimen WHERE smc_desc ILIKE '%' || @p0 || '%' ORDER BY smc_desc", name)
        End Function

        ''' <summary>The antibiotics whose name holds the text, for the antibiotics list's picker.</summary>
        Public Function GetAntibiotics(ByVal name As String) As DataTable
            ' PostgreSQL folds unquoted aliases to lowercase, so the columns come back as
            ' antbioticscode and antbioticsname. The code stays first for LabLookup's row(0).
            Return DataAccess.Query("SELECT ab_code AS AntbioticsCode, abc_desc AS AntbioticsName FROM antibiotic WHERE abc_desc ILIKE '%' || @p0 || '%' ORDER BY abc_desc", name)
        End Function

        ''' <summary>The antibiotics saved with the test's entry, each Saved "1" and Removed "0".</summary>
        Public Function GetAntibioticsForResult(ByVal bmcSlno As String, ByVal bmcCnt As String, ByVal pdCode As String, ByVal unused As Char) As DataTable
            ' Saved and Removed come back as the text '1' and '0'. Rows follow line_no, which
            ' SaveMicroscopyResultEntry renumbers 1, 2, ... on each save, so the list reloads in
            ' its saved order.
            Return DataAccess.Query(
                "SELECT a.abc_desc AS AntbioticsName, ma.ab_code AS AntbioticsCode, ma.doze AS Doze, ma.duration AS Duration, '1' AS Saved, '0' AS Removed" &
                " FROM microresult m JOIN microantibiotic ma ON ma.mrc_slno = m.mrc_slno JOIN antibiotic a ON a.ab_code = ma.ab_code" &
                " WHERE m.bmc_slno = @p0 AND m.bmc_cnt = @p1 AND m.pd_code = @p2 ORDER BY ma.line_no", bmcSlno, bmcCnt, pdCode)
        End Function

        ''' <summary>The test's saved entry with its result's hide and verification flags.</summary>
        Public Function GetMicroscopyMaster(ByVal bmcSlno As String, ByVal bmcCnt As String, ByVal pdCode As String, ByVal unused As Char) As DataTable
            ' Stays empty until a first save creates the microresult row. Its mrc_slno is the key
            ' a later save must pass back in Slno for the UPDATE.
            Return DataAccess.Query(
                "SELECT m.mrc_labno, m.mrc_preliminary, m.mrc_diagnosis, m.preliminary_date, m.mrd_colldate, m.clinical_detl, m.mrc_report, m.mrc_opinion, m.mrc_site," &
                " m.sm_code, m.mrc_done, m.mrc_slno, tr.tsc_resulthide, tr.tsc_checked FROM microresult m" &
                " JOIN testresult tr ON tr.bmc_slno = m.bmc_slno AND tr.bmc_cnt = m.bmc_cnt AND tr.tsc_pdcodesub = m.pd_code" &
                " WHERE m.bmc_slno = @p0 AND m.bmc_cnt = @p1 AND m.pd_code = @p2", bmcSlno, bmcCnt, pdCode)
        End Function

        ''' <summary>
        ''' Saves the entry, its antibiotics and its result's flags in one transaction; an empty
        ''' collection date (DateTime.MinValue) is stored as none. A verified result (TSC_CHECKED "Y")
        ''' is left as it is and answered "C" with the test's name.
        ''' </summary>
        Public Function SaveMicroscopyResultEntry(ByVal entry As MicroscopyResult) As MicroscopyResult
            ' Any exception lands in the Catch with status "F" and its message. Leaving the Using
            ' block without Commit rolls back every statement already run.
            Try
                Using connection As NpgsqlConnection = DataAccess.Open(), transaction As NpgsqlTransaction = connection.BeginTransaction()
                    ' Runs each statement on the shared connection and returns ExecuteScalar's
                    ' first column, or Nothing when no row comes back.
                    Dim run As Func(Of String, Object(), Object) = Function(sql, values) DataAccess.Command(connection, sql, values).ExecuteScalar()
                    Dim key() As Object = {entry.BillNo, entry.BmcCnt, entry.PdCode}
                    ' Looks for the test with tsc_checked 'Y'. A save with ProvisionalResult "Y"
                    ' sets that flag, so every later save of the same test stops here.
                    Dim checkedTest As Object = run("SELECT p.pdc_name FROM testresult tr JOIN procedure p ON p.pd_code = tr.tsc_pdcodesub" &
                                                    " WHERE tr.bmc_slno = @p0 AND tr.bmc_cnt = @p1 AND tr.tsc_pdcodesub = @p2 AND tr.tsc_checked = 'Y'", key)
                    If checkedTest IsNot Nothing Then
                        entry.ReturnStatus = "C"
                        entry.ReturnRemark = checkedTest.ToString()
                        ' Returns before any write, and the transaction is disposed without a
                        ' commit.
                        Return entry
                    End If
                    ' Array positions fix the parameter names: @p0 to @p2 are the key, @p3 LabNo
                    ' through @p17 OuCode, and @p18 Slno. ClinicalReceivedDate, written to
                    ' preliminary_date, becomes NULL when it is Date.MinValue.
                    Dim fields() As Object = {entry.BillNo, entry.BmcCnt, entry.PdCode, entry.LabNo, entry.ReceivedDate, If(entry.ClinicalReceivedDate = Date.MinValue, DBNull.Value, CObj(entry.ClinicalReceivedDate)), entry.ProvisionalReceivedDate,
                                              entry.SpecimenCode, entry.Site, entry.ClinicalData, entry.ProvisionalDiagnosis, entry.PreliminaryReport, entry.FinalReport,
                                              entry.Opinion, entry.EntryDone, entry.MultiHospitalCode, entry.UserCode, entry.OuCode, entry.Slno}
                    ' The UPDATE uses only @p3 to @p18 of the same array and finds its row by Slno
                    ' cast to int. Any Mode other than "Edit" inserts instead.
                    If entry.Mode = "Edit" Then
                        run("UPDATE microresult SET mrc_labno = @p3, mrd_colldate = @p4, preliminary_date = @p5, mrd_provdate = @p6, sm_code = @p7, mrc_site = @p8," &
                            " clinical_detl = @p9, mrc_diagnosis = @p10, mrc_preliminary = @p11, mrc_report = @p12, mrc_opinion = @p13, mrc_done = @p14, ho_code = @p15," &
                            " user_code = @p16, ou_code = @p17 WHERE mrc_slno = @p18::int", fields)
                    Else
                        ' RETURNING gives back the new key, which is kept in Slno because the
                        ' antibiotic statements below key on it.
                        entry.Slno = run("INSERT INTO microresult (bmc_slno, bmc_cnt, pd_code, mrc_labno, mrd_colldate, preliminary_date, mrd_provdate, sm_code, mrc_site," &
                                         " clinical_detl, mrc_diagnosis, mrc_preliminary, mrc_report, mrc_opinion, mrc_done, ho_code, user_code, ou_code)" &
                                         " VALUES (@p0, @p1, @p2, @p3, @p4, @p5, @p6, @p7, @p8, @p9, @p10, @p11, @p12, @p13, @p14, @p15, @p16, @p17) RETURNING mrc_slno", fields).ToString()
                    End If
                    ' Only rows that are both saved and removed are deleted. A removed row that
                    ' was never saved has no database row to delete.
                    For Each antibiotic As Antibiotics In entry.ListOfAntibiotics.Where(Function(a) a.Saved AndAlso a.Removed)
                        run("DELETE FROM microantibiotic WHERE mrc_slno = @p0::int AND ab_code = @p1", {entry.Slno, antibiotic.AntibioticCode})
                    Next
                    Dim lineNo As Integer = 0
                    For Each antibiotic As Antibiotics In entry.ListOfAntibiotics.Where(Function(a) Not a.Removed)
                        lineNo += 1
                        Dim values() As Object = {entry.Slno, antibiotic.AntibioticCode, antibiotic.Doze, antibiotic.Duration, lineNo}
                        ' A saved row is matched by mrc_slno and ab_code, and only its doze,
                        ' duration and line number change.
                        If antibiotic.Saved Then
                            run("UPDATE microantibiotic SET doze = @p2, duration = @p3, line_no = @p4 WHERE mrc_slno = @p0::int AND ab_code = @p1", values)
                        Else
                            run("INSERT INTO microantibiotic (mrc_slno, ab_code, doze, duration, line_no) VALUES (@p0::int, @p1, @p2, @p3, @p4)", values)
                        End If
                    Next
                    ' HideResult goes to tsc_resulthide and ProvisionalResult to tsc_checked.
                    ' Setting tsc_entrydone to 'Y' is what lets GetResultVerification and
                    ' GetSelectedResultForTempPrint see the test.
                    run("UPDATE testresult SET tsc_resulthide = @p3, tsc_checked = @p4, tsc_entrydone = 'Y' WHERE bmc_slno = @p0 AND bmc_cnt = @p1 AND tsc_pdcodesub = @p2",
                        {entry.BillNo, entry.BmcCnt, entry.PdCode, entry.HideResult, entry.ProvisionalResult})
                    ' The commit comes after every statement, so the entry, its antibiotics and
                    ' the flags are kept together or rolled back together.
                    transaction.Commit()
                    entry.ReturnStatus = "T"
                End Using
            Catch ex As Exception
                entry.ReturnStatus = "F"
                entry.ReturnRemark = ex.Message
            End Try
            Return entry
        End Function

        ''' <summary>The bill's entry-completed results, narrowed by the caller's SQL condition on testresult.</summary>
        Public Function GetResultVerification(ByVal unused1 As String, ByVal lbCode As String, ByVal condition As String, ByVal hoCode As String, ByVal bmcSlno As String, ByVal unused2 As String,
                                              ByVal unused3 As Boolean, ByVal unused4 As Boolean, ByVal unused5 As Boolean, ByVal unused6 As String) As DataTable
            ' @p0 is bmcSlno, @p1 lbCode and @p2 hoCode; the last two are off when empty. The
            ' condition is pasted between those filters and ORDER BY, so it must be empty or start
            ' with a connective such as AND, and it must refer to the table as testresult.
            Return DataAccess.Query(
                "SELECT testresult.tsc_printed, testresult.tsc_resulthide, testresult.bmc_slno, testresult.bmc_cnt, b.bm_no, testresult.pd_code, testresult.tsc_pdcodesub," &
                " testresult.pdc_testreptype AS pdc_reptype, p.pg_code, testresult.smc_slno" &
                " FROM testresult JOIN bill b ON b.bmc_slno = testresult.bmc_slno JOIN procedure p ON p.pd_code = testresult.tsc_pdcodesub" &
                " WHERE testresult.tsc_entrydone = 'Y' AND testresult.bmc_slno = @p0 AND (@p1 = '' OR testresult.lb_code = @p1) AND (@p2 = '' OR b.ho_code = @p2) " &
                condition & " ORDER BY testresult.bmc_cnt", bmcSlno, lbCode, hoCode)
        End Function

        ''' <summary>The bill's entered results for the preview.</summary>
        Public Function GetSelectedResultForTempPrint(ByVal bmcSlno As String) As DataTable
            ' Returns the same rows as GetResultVerification but without the lab, hospital and
            ' extra conditions. PostgreSQL lowercases the alias tsc_resulthideParam to
            ' tsc_resulthideparam.
            Return DataAccess.Query(
                "SELECT tr.tsc_printed, tr.tsc_resulthide AS tsc_resulthideParam, tr.bmc_slno, tr.bmc_cnt, b.bm_no, tr.pd_code, tr.tsc_pdcodesub, tr.pdc_testreptype, p.pg_code, tr.smc_slno" &
                " FROM testresult tr JOIN bill b ON b.bmc_slno = tr.bmc_slno JOIN procedure p ON p.pd_code = tr.tsc_pdcodesub" &
                " WHERE tr.tsc_entrydone = 'Y' AND tr.bmc_slno = @p0 ORDER BY tr.bmc_cnt", bmcSlno)
        End Function

    End Class

End Namespace
