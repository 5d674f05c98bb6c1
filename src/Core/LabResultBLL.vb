Imports Cylaza.Mediware.CAS.Domain

Namespace Cylaza.Mediware.CAS.Core
    ''' <summary>The lab results: bills' tests, histopathology results and the settings that their pages read.</summary>
    Public Class LabResultBLL
        ''' <summary>
        ''' Shared FROM clause that joins each test result to its bill and its test. It starts with
        ''' a space so it can follow a column list, and callers append further joins and the WHERE
        ''' after it.
        ''' </summary>
        Private Const BillTests As String = " FROM testresult JOIN bill ON bill.bmc_slno = testresult.bmc_slno JOIN test ON test.pd_code = testresult.pd_code"
        Private Const HistopathologyColumns As String = "bmc_slno, bmc_cnt, pd_code, lab_no, hpd_collect, hpd_recvd, hpd_reporton, hpc_specimen, " &
            "hpc_sitetaken, hpc_history, hpc_clinical, hpc_macroscopic, hpc_microscopic, hpc_diagnosis, hdc_commentdetl, hpc_addendum, " &
            "hdc_additional, hdc_comment, hdc_hosp, hpc_doctor, hpc_fcheckdocode, hpc_specheck, hpc_sitcheck, hpc_clicheck, hpc_hischeck, " &
            "hpc_maccheck, hpc_miccheck, hpc_diacheck, hpc_comcheck, hpc_clinicalycorelated, hpc_cancel"

        Public Function GetLabParameter(ByVal hoCode As String, ByVal lbCode As String) As LABParameterSettingDTO
            ' Expects a labparameter row for the hospital and lab; with none, Rows(0) throws.
            ' CChar keeps the first character of each flag's text, for example 'Y'.
            Dim row As DataRow = GetTable("SELECT worklistrequired, screquired FROM labparameter WHERE ho_code = @p0 AND lb_code = @p1", hoCode, lbCode).Rows(0)
            Return New LABParameterSettingDTO With {.WorkListRequired = CChar(row("worklistrequired")), .SCRequired = CChar(row("screquired"))}
        End Function

        ''' <summary>The gross templates whose code starts with grCode (all for an empty one).</summary>
        Public Function GerGrossMaster(ByVal grCode As String) As DataTable
            ' Prefix match: grCode 'G1' becomes the pattern 'G1%', and an empty grCode gives '%'
            ' and so every template. Any % or _ inside grCode also acts as a wildcard.
            Return GetTable("SELECT gr_code, grc_desc FROM grossmaster WHERE gr_code LIKE @p0 || '%' ORDER BY gr_code", grCode)
        End Function

        ''' <summary>The bill, patient and test of one test of a bill; smcSlno, sex and age are not used for a histopathology test.</summary>
        Public Function GetNormalValueResult(ByVal bmcSlno As String, ByVal smcSlno As String, ByVal ouCode As String, ByVal hoCode As String,
                                             ByVal pdCode As String, ByVal bmcCnt As String, ByVal sex As String, ByVal age As String) As DataTable
            ' Patient is an inner join, so a bill without a patient row gives no row. Doctor is a
            ' left join, leaving doc_name NULL when the bill has no doctor. ouCode is matched
            ' against the test result's lab code.
            Return GetTable("SELECT testresult.tsc_pdcodesub, bill.bm_no, patient.sac_alias, patient.ptc_name, patient.ptn_yearage, " &
                            "patient.ptn_monthage, patient.ptn_dayage, bill.bmc_ipop, doctor.doc_name, bill.pt_no, patient.ptc_sex, " &
                            "bill.hospitalname, testresult.smc_slno, testresult.tsc_worklistno, bill.ttc_pttype, testresult.lt_code, " &
                            "testresult.tsc_checked, testresult.tsc_resulthide, test.pdc_desc AS test, testresult.smc_date, bill.bmd_date" & BillTests &
                            " JOIN patient ON patient.pt_no = bill.pt_no LEFT JOIN doctor ON doctor.doc_code = bill.doc_code" &
                            " WHERE testresult.bmc_slno = @p0 AND testresult.lb_code = @p1 AND bill.ho_code = @p2 AND testresult.pd_code = @p3" &
                            " AND testresult.bmc_cnt = @p4", bmcSlno, ouCode, hoCode, pdCode, bmcCnt)
        End Function

        Public Function GetLabTechFromCode(ByVal ltCode As String) As String
            ' No matching technician gives Nothing.
            Return CStr(GetValue("SELECT ltc_desc FROM labtech WHERE lt_code = @p0", ltCode))
        End Function

        Public Function GetDefaultLabTechnician(ByVal userCode As String) As DataTable
            Return GetTable("SELECT lt_code, ltc_desc FROM labtech WHERE user_code = @p0", userCode)
        End Function

        ''' <summary>The lab technicians whose name holds the typed text (in any case), by name.</summary>
        Public Function GetLabTechnicians(ByVal name As String) As DataTable
            ' strpos on both lowered texts finds the typed text anywhere in the name, for example
            ' 'tech' matches 'Senior Technician'.
            Return GetTable("SELECT lt_code, ltc_desc FROM labtech WHERE strpos(lower(ltc_desc), lower(@p0)) > 0 ORDER BY ltc_desc", name)
        End Function

        ''' <summary>The doctors whose name holds the typed text (in any case), by name.</summary>
        Public Function GetDoctors(ByVal name As String) As DataTable
            Return GetTable("SELECT doc_code, doc_name FROM doctor WHERE strpos(lower(doc_name), lower(@p0)) > 0 ORDER BY doc_name", name)
        End Function

        ''' <summary>The histopathology result of one test of a bill, with the name of its verifying doctor (FCHECKDOCTOR).</summary>
        Public Function GetHistoPathologyResult(ByVal bmcSlno As String, ByVal pdCode As String, ByVal bmcCnt As String, ByVal cancelled As Char) As DataTable
            ' The LEFT JOIN keeps results that have no verifying doctor, with fcheckdoctor NULL.
            ' The Char flag is passed as text to compare with hpc_cancel, for example 'N' for
            ' results not cancelled.
            Return GetTable("SELECT histopathology.*, doctor.doc_name AS fcheckdoctor FROM histopathology" &
                            " LEFT JOIN doctor ON doctor.doc_code = histopathology.hpc_fcheckdocode" &
                            " WHERE bmc_slno = @p0 AND pd_code = @p1 AND bmc_cnt = @p2 AND hpc_cancel = @p3", bmcSlno, pdCode, bmcCnt, CStr(cancelled))
        End Function

        ''' <summary>The footer note saved with one test of a bill; pdCode and the flags are not used for a histopathology test.</summary>
        Public Function GetInterPretation(ByVal bmcSlno As String, ByVal bmcCnt As String, ByVal pdCode As String, ByVal pdSubCode As String,
                                          ByVal profile As Char, ByVal histopathology As Char, ByVal culture As String) As DataTable
            ' Only the bill, the count and the sub-code select the row, so callers must put the
            ' sub-code in pdSubCode. The print preview passes it in both code arguments.
            Return GetTable("SELECT interepretation FROM testresult WHERE bmc_slno = @p0 AND bmc_cnt = @p1 AND tsc_pdcodesub = @p2",
                            bmcSlno, bmcCnt, pdSubCode)
        End Function

        ''' <summary>A test's default text of one type (F: the footer note) in a hospital.</summary>
        Public Function LoadIntepretation(ByVal pdCode As String, ByVal hoCode As String, ByVal interpretationType As String) As Object
            ' Gives Nothing when the test has no text of that type, and DBNull.Value when the
            ' stored text is NULL, so callers must handle both.
            Return GetValue("SELECT int_text FROM interpretation WHERE pd_code = @p0 AND ho_code = @p1 AND int_type = @p2", pdCode, hoCode, interpretationType)
        End Function

        ''' <summary>The eight sections of a histopathology result in their order: caption (HPC_DISPNAME) and shown or not (HPC_STATUS).</summary>
        Public Function GetHistopathologySettings() As DataTable
            ' The order by hps_order is what callers rely on: the print preview pairs row i with
            ' the i-th of its eight section columns, so reordering rows changes which caption
            ' heads which section.
            Return GetTable("SELECT hpc_dispname, hpc_status FROM histosetting ORDER BY hps_order")
        End Function

        ''' <summary>Saves a histopathology result: ReturnStatus T with its HPC_SLNO, C with the test in ReturnRemark when it is
        ''' already verified, F on a failure.</summary>
        Public Function SaveHistopathologyResult(ByVal result As HistopathologyDTO) As HistopathologyDTO
            ' Any exception, from opening the connection to the last update, lands in the Catch
            ' and yields ReturnStatus F.
            Try
                Using connection As Npgsql.NpgsqlConnection = OpenConnection()
                    ' PostgreSQL runs every command on this connection inside the open
                    ' transaction. The check, the histopathology write and the testresult update
                    ' therefore commit together, and disposing the transaction uncommitted rolls
                    ' them all back.
                    Using transaction As Npgsql.NpgsqlTransaction = connection.BeginTransaction()
                        ' A result counts as verified when the bill's test with this count has
                        ' tsc_checked 'Y'. The description of that test is kept for the message.
                        Dim verified As Object = NewCommand(connection, "SELECT test.pdc_desc" & BillTests & " WHERE testresult.bmc_slno = @p0" &
                                                            " AND testresult.bmc_cnt = @p1 AND testresult.tsc_checked = 'Y'", {result.BmcSlno, result.BmcCnt}).ExecuteScalar()
                        If verified IsNot Nothing Then
                            result.ReturnStatus = "C"
                            result.ReturnRemark = verified.ToString()
                            ' Returning here disposes the transaction uncommitted, so nothing is
                            ' written and HPC_SLNO stays as it came in.
                            Return result
                        End If
                        With result
                            ' Positions 0 to 30 follow HistopathologyColumns one to one, with
                            ' DoubleCheckDoCode filling hpc_fcheckdocode. HPC_SLNO comes last so
                            ' the insert can drop it and the update can use it as the key.
                            Dim values() As Object = { .BmcSlno, .BmcCnt, .PdCode, .LAB_NO, .HPD_COLLECT, .HPD_RECVD, .HPD_REPORTON, .HPC_SPECIMEN,
                                .HPC_SITETAKEN, .HPC_HISTORY, .HPC_CLINICAL, .HPC_MACROSCOPIC, .HPC_MICROSCOPIC, .HPC_DIAGNOSIS, .HDC_COMMENTDETL,
                                .HPC_ADDENDUM, .HDC_ADDITIONAL, .HDC_COMMENT, .HDC_HOSP, .HPC_DOCTOR, .DoubleCheckDoCode, .HPC_SPECHECK,
                                .HPC_SITCHECK, .HPC_CLICHECK, .HPC_HISCHECK, .HPC_MACCHECK, .HPC_MICCHECK, .HPC_DIACHECK, .HPC_COMCHECK,
                                .HPC_CLINICALYCORELATED, .HPC_CANCEL, .HPC_SLNO}
                            ' Range(0, values.Length - 1) leaves out the key: with 32 values it
                            ' gives '@p0, @p1, …, @p30', one placeholder per column.
                            Dim parameters As String = String.Join(", ", Enumerable.Range(0, values.Length - 1).Select(Function(i) "@p" & i))
                            ' An empty or Nothing HPC_SLNO means there is no saved row yet, so the
                            ' result is inserted. Otherwise the row with that key is overwritten.
                            If String.IsNullOrEmpty(.HPC_SLNO) Then
                                ' Only the first 31 values go in, matching the placeholders.
                                ' RETURNING hands back the new key, which is stored in HPC_SLNO so
                                ' a later save of the same result updates that row.
                                .HPC_SLNO = NewCommand(connection, "INSERT INTO histopathology (" & HistopathologyColumns & ") VALUES (" & parameters &
                                                       ") RETURNING hpc_slno", values.Take(values.Length - 1).ToArray()).ExecuteScalar().ToString()
                            Else
                                ' PostgreSQL's row form SET (a, b, …) = (@p0, @p1, …) rewrites all
                                ' 31 columns. The key goes in as @p31 and is cast to int because
                                ' HPC_SLNO is text.
                                NewCommand(connection, "UPDATE histopathology SET (" & HistopathologyColumns & ") = (" & parameters &
                                           ") WHERE hpc_slno = CAST(@p" & (values.Length - 1) & " AS int)", values).ExecuteNonQuery()
                            End If
                            ' Every testresult row of the bill with this count is updated.
                            ' ProvisionalResult sets tsc_checked, which makes later saves return
                            ' C; HideResult sets tsc_resulthide; FooterNote becomes the
                            ' interepretation that GetInterPretation reads.
                            NewCommand(connection, "UPDATE testresult SET lt_code = @p2, tsc_entered = @p3, tsc_resulthide = @p4, tsc_checked = @p5," &
                                       " interepretation = @p6 WHERE bmc_slno = @p0 AND bmc_cnt = @p1",
                                       { .BmcSlno, .BmcCnt, .LT_CODE, .TSC_ENTERED, .HideResult, .ProvisionalResult, .FooterNote}).ExecuteNonQuery()
                        End With
                        transaction.Commit()
                        ' T is set only after Commit succeeds.
                        result.ReturnStatus = "T"
                    End Using
                End Using
            Catch ex As Exception
                ' The error is logged under the DTO's UserCode with no form name. The caller
                ' learns of it only through ReturnStatus F.
                Call New GenFunction().AddToLogFile("Method : SaveHistopathologyResult , Exception: " & ex.Message, ex, result.UserCode, "")
                result.ReturnStatus = "F"
            End Try
            Return result
        End Function

        ''' <summary>The tests of a bill in a hospital's lab, narrowed by the SQL condition that the caller gives;
        ''' the other arguments are not used here.</summary>
        Public Function GetResultVerification(ByVal fromDate As String, ByVal lbCode As String, ByVal condition As String, ByVal hoCode As String,
                                              ByVal bmcSlno As String, ByVal toDate As String, ByVal verifiedOnly As Boolean,
                                              ByVal printedOnly As Boolean, ByVal urgentOnly As Boolean) As DataTable
            ' The caller's condition is spliced in as SQL text after the bill filter, so it must
            ' be empty or begin with AND, and it can refer to testresult, bill and test. Only
            ' lbCode, hoCode and bmcSlno are bound as parameters.
            Return GetTable("SELECT testresult.bmc_slno, testresult.bmc_cnt, bill.bm_no, testresult.pd_code, testresult.tsc_pdcodesub," &
                            " testresult.pdc_testreptype AS pdc_reptype, test.pg_code, testresult.smc_slno, testresult.tsc_printed," &
                            " testresult.tsc_resulthide" & BillTests & " WHERE testresult.lb_code = @p0 AND bill.ho_code = @p1" &
                            " AND testresult.bmc_slno = @p2 " & condition & " ORDER BY testresult.bmc_cnt", lbCode, hoCode, bmcSlno)
        End Function

        ''' <summary>The tests of a bill that have a histopathology result.</summary>
        Public Function GetSelectedResultForTempPrint(ByVal bmcSlno As String) As DataTable
            ' EXISTS keeps a test once however many uncancelled histopathology rows it has. It
            ' drops tests whose rows are all cancelled or missing.
            Return GetTable("SELECT testresult.bmc_slno, testresult.bmc_cnt, bill.bm_no, testresult.pd_code, testresult.tsc_pdcodesub," &
                            " testresult.pdc_testreptype, test.pg_code, testresult.smc_slno, testresult.tsc_printed," &
                            " testresult.tsc_resulthide AS tsc_resulthideparam" & BillTests & " WHERE testresult.bmc_slno = @p0" &
                            " AND EXISTS (SELECT 1 FROM histopathology WHERE histopathology.bmc_slno = testresult.bmc_slno" &
                            " AND histopathology.bmc_cnt = testresult.bmc_cnt AND hpc_cancel = 'N') ORDER BY testresult.bmc_cnt", bmcSlno)
        End Function
    End Class
End Namespace
