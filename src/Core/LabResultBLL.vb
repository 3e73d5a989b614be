Imports Cylaza.Sysatro.CAS.Domain

Namespace Cylaza.Sysatro.CAS.Core
    Public Class LabResultBLL
        ''' <summary>The head office's and counter's lab parameters, Nothing when there are none.</summary>
        Public Function GetLabParameter(hoCode As String, counterCode As String) As LABParameterSettingDTO
            Dim dt As DataTable = DataAccess.GetTable("SELECT enable_srvce_nosearch FROM lab_parameter WHERE ho_code = @ho AND counter_code = @counter",
                                                      "ho", hoCode, "counter", counterCode)
            If dt.Rows.Count = 0 Then Return Nothing
            Return New LABParameterSettingDTO With {.EnableSrvceNosearch = dt.Rows(0)("enable_srvce_nosearch")}
        End Function

        ''' <summary>The procedure groups given to the user, of the module when one is named.</summary>
        Public Function GetProcedureGroups(moduleCode As String, userCode As String) As DataTable
            Return DataAccess.GetTable("SELECT g.pg_code, g.pgc_desc FROM procedure_group g JOIN user_procedure_group u ON u.pg_code = g.pg_code" &
                                       " WHERE u.user_code = @user AND (@module = '' OR g.module = @module)",
                                       "user", userCode, "module", If(moduleCode, ""))
        End Function

        ''' <summary>The lab's outside tests billed from fromDate to the end of toDate: type "A" those whose result
        ''' document is attached, else those not attached yet; a patient, bill or service number narrows them.</summary>
        Public Function GetOutSideTest(lbCode As String, fromDate As DateTime, toDate As DateTime, type As Char, ptNo As String, billNo As String, serviceNo As String) As DataTable
            Return DataAccess.GetTable(
                "SELECT b.bm_no, b.bmd_date, o.batchno, to_char(o.batchdate, 'DD/MM/YYYY') AS batchdate, l.lb_name AS lab, o.outlab, b.pt_no," &
                " p.ptc_ptname, p.age || ' / ' || p.gender AS agegender, m.pd_desc AS mainprocedure, s.pd_desc AS subprocedure," &
                " b.bill_category AS billcategory, b.bmn_netamt, o.bmc_slno, o.bmc_cnt, o.pd_code, o.tsc_pdcodesub, o.bdc_docattached," &
                " o.tsc_entered, o.tsc_checked, m.pg_code" &
                " FROM outside_test o JOIN bill b ON b.bm_no = o.bm_no JOIN patient p ON p.pt_no = b.pt_no JOIN lab l ON l.lb_code = o.lb_code" &
                " JOIN procedure m ON m.pd_code = o.pd_code JOIN procedure s ON s.pd_code = o.tsc_pdcodesub" &
                " WHERE o.lb_code = @lab AND b.bmd_date >= @from AND b.bmd_date < @to AND o.bdc_docattached = @attached" &
                " AND (@ptno = '' OR b.pt_no = @ptno) AND (@billno = '' OR b.bm_no = @billno) AND (@serviceno = '' OR o.service_no = @serviceno)" &
                " ORDER BY b.bmd_date, o.bmc_slno",
                "lab", lbCode, "from", fromDate, "to", toDate.Date.AddDays(1), "attached", If(type = "A"c, "Y", "N"),
                "ptno", ptNo, "billno", billNo, "serviceno", serviceNo)
        End Function

        ''' <summary>Stores chk (Y/N) as the test line's Entered status (flag "E") or Checked status (flag "C").</summary>
        Public Sub SaveEnteredCheckedstatus(ptNo As String, slNo As String, mainPdCode As String, subPdCode As String, bmcCnt As String, chk As String, flag As String)
            DataAccess.Execute("UPDATE outside_test SET tsc_entered = CASE WHEN @flag = 'E' THEN @chk ELSE tsc_entered END," &
                               " tsc_checked = CASE WHEN @flag = 'C' THEN @chk ELSE tsc_checked END" &
                               " WHERE bmc_slno = CAST(@slno AS integer) AND pd_code = @main AND tsc_pdcodesub = @sub AND bmc_cnt = CAST(@cnt AS integer)" &
                               " AND bm_no IN (SELECT bm_no FROM bill WHERE pt_no = @ptno)",
                               "flag", flag, "chk", chk, "slno", slNo, "main", mainPdCode, "sub", subPdCode, "cnt", bmcCnt, "ptno", ptNo)
        End Sub

        ''' <summary>Marks the test line's result document as attached; returns the count of lines changed.</summary>
        Public Function SaveAttachStatus(billNo As String, ptNo As String, bmcSlno As String, subPdCode As String) As Integer
            Return SetFlag("bdc_docattached", billNo, ptNo, bmcSlno, subPdCode)
        End Function

        ''' <summary>Marks the test line's task as done; returns the count of lines changed.</summary>
        Public Function UpdateTaskStatus(billNo As String, ptNo As String, bmcSlno As String, subPdCode As String) As Integer
            Return SetFlag("tsc_taskdone", billNo, ptNo, bmcSlno, subPdCode)
        End Function

        ''' <summary>Sets the flag column to "Y" on the line bmcSlno, narrowed by bill, patient and sub-procedure when given.</summary>
        Private Function SetFlag(column As String, billNo As String, ptNo As String, bmcSlno As String, subPdCode As String) As Integer
            Return DataAccess.Execute("UPDATE outside_test SET " & column & " = 'Y' WHERE bmc_slno = CAST(@slno AS integer)" &
                                      " AND (@bill = '' OR bm_no = @bill) AND (@sub = '' OR tsc_pdcodesub = @sub)" &
                                      " AND (@ptno = '' OR bm_no IN (SELECT bm_no FROM bill WHERE pt_no = @ptno))",
                                      "slno", bmcSlno, "bill", If(billNo, ""), "sub", If(subPdCode, ""), "ptno", If(ptNo, ""))
        End Function
    End Class
End Namespace
