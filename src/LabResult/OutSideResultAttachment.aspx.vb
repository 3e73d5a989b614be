Imports System.Web
Imports System.Web.Services
Imports System.Globalization
Imports Cylaza.Sysatro.CAS.Domain
Imports Cylaza.Sysatro.CAS.Core

Partial Class LabResult_OutSideTest
    Inherits System.Web.UI.Page
    ''' <summary>
    ''' Used by the instance handlers. The shared page methods cannot reach this field, so each
    ''' creates its own.
    ''' </summary>
    Private _genFn As GenFunction = New GenFunction

    ''' <summary>
    ''' CheckSession runs first, so a request with no signed-in user is redirected before any
    ''' database work. A postback only re-runs the client scripts. The list is rebuilt by the search
    ''' and cancel handlers.
    ''' </summary>
    Protected Sub Page_Load(sender As Object, e As EventArgs) Handles Me.Load
        _genFn.CheckSession()
        If Not Page.IsPostBack Then

            Try
                ' The default range is the last seven days, in the dd/MM/yyyy format that
                ' LoadRepeater parses back.
                txtFrmDate.Value = Date.Now.AddDays(-7).ToString("dd/MM/yyyy", CultureInfo.InvariantCulture)
                txtToDate.Value = Date.Now.ToString("dd/MM/yyyy", CultureInfo.InvariantCulture)
                Dim objsrv As LabResultBLL = New LabResultBLL
                Dim PmDto As LABParameterSettingDTO = objsrv.GetLabParameter(Session("HoCode"), Session("CounterCode"))
                ' With no lab parameter row, the service-number cells keep their markup default.
                ' Setting Visible to False keeps them out of the rendered HTML.
                If Not IsNothing(PmDto) Then
                    If PmDto.EnableSrvceNosearch = "N" Then
                        tdlblserviceno.Visible = False
                        tdtxtserviceno.Visible = False
                    Else
                        tdlblserviceno.Visible = True
                        tdtxtserviceno.Visible = True
                    End If
                End If
                ' The hidden field starts empty on a first load, so FillProcedures builds the
                ' group picker and sets Session("PgCode"), which LoadRepeater filters by.
                If Len(hdnNSCode.Value) = 0 Then
                    FillProcedures()
                End If
                ' Reads the rights for module "LR" and menu type "S". An empty menu code means
                ' every menu.
                LoadRights()
                ' "U" lists tests whose result document is not attached yet.
                LoadRepeater("U")
            Catch ex As Exception
                _genFn.RunScript(Me, "ShowError('Error','Something wrong happened ');", True)
            End Try
        Else
            ' The key is the script itself, so this script runs once per response however often it
            ' is registered.
            _genFn.RunScript(Me, "SetDatatable();FrDate();ToDate();", False)
        End If
    End Sub
    Private Sub LoadRights()

        Dim objRgbll As MenuBLL = New MenuBLL()
        Dim dtMenuData As DataTable = objRgbll.GetUserMenuData(Session("HoCode"), Session("UserCode"), Session("UserName"), "LR", "S", "")
        ' Kept in ViewState, so the table travels with the page across postbacks.
        ViewState("Rights") = dtMenuData
    End Sub


    Protected Sub btnSearch_ServerClick(sender As Object, e As EventArgs) Handles btnSearch.ServerClick
        LoadRepeater("U")
    End Sub
    ''' <summary>
    ''' Resets the list, the bill box, the patient box and the dates to their opening defaults. The
    ''' service number and the group filter keep their values.
    ''' </summary>
    Private Sub Clear()
        RptOutsideList.DataSource = Nothing
        RptOutsideList.DataBind()
        txtBillNo.Value = ""
        txtPtNo.Value = ""
        txtFrmDate.Value = Date.Now.AddDays(-7).ToString("dd/MM/yyyy", CultureInfo.InvariantCulture)
        txtToDate.Value = Date.Now.ToString("dd/MM/yyyy", CultureInfo.InvariantCulture)
    End Sub
    ''' <summary>
    ''' DBNull gives an empty string. Any other value must be a DateTime, shown on a 12-hour clock,
    ''' or the cast throws.
    ''' </summary>
    Public Function NullCheck(myValue As Object) As String
        If IsDBNull(myValue) Then
            Return ""
        Else
            Return CType(myValue, DateTime).ToString("dd/MM/yyyy hh:mm:ss tt", CultureInfo.InvariantCulture)
        End If
    End Function

    Protected Sub btnCancel_ServerClick(sender As Object, e As EventArgs) Handles btnCancel.ServerClick
        Clear()

    End Sub
    ''' <summary>
    ''' Type is "U" for unattached tests or "A" for attached ones. The order is: check the session,
    ''' normalise the patient number, validate the dates, query, keep only the user's groups, then
    ''' bind.
    ''' </summary>
    Private Sub LoadRepeater(Type As Char)

        Try
            _genFn.CheckSession()
            ' An empty From box leaves FrmDate at DateTime.MinValue, which gives no lower bound.
            ' An empty To box means today. GetOutSideTest adds a day to the To date, so To 10/03
            ' takes bills before 11/03.
            Dim FrmDate As DateTime, ToDate As DateTime = Date.Today
            Dim LBL As New LabResultBLL
            If txtPtNo.Value.Trim.Length > 0 Then
                Dim objpatbll As PatientBLL = New PatientBLL
                ' The patient number is trimmed and upper-cased, so "pt002" finds PT002.
                txtPtNo.Value = objpatbll.PatientNumberConvert(txtPtNo.Value.Trim)
                ' Also writes the normalised number into the browser's box. It is encoded so that
                ' quotes in it cannot break the script.
                _genFn.RunScript(Me, "$('#txtPtNo').val('" & HttpUtility.JavaScriptStringEncode(txtPtNo.Value) & "');", True)

            End If
            ' An empty box skips parsing; only text that fails the exact dd/MM/yyyy parse warns.
            ' For example, "31/02/2026" fails and shows "Invalid From date".
            If txtFrmDate.Value.Trim.Length > 0 AndAlso Not Me._genFn.ConvertToDate(txtFrmDate.Value.Trim, FrmDate, "dd/MM/yyyy") Then
                _genFn.RunScript(Me, "ShowError('Warning','Invalid From date ');", True)
                txtFrmDate.Focus()
                Exit Sub
            End If
            If txtToDate.Value.Trim.Length > 0 AndAlso Not Me._genFn.ConvertToDate(txtToDate.Value.Trim, ToDate, "dd/MM/yyyy") Then
                _genFn.RunScript(Me, "ShowError('Warning','Invalid To date ');", True)
                txtToDate.Focus()
                Exit Sub
            End If
            ' For example, From set to tomorrow with To empty (today) stops here with the warning.
            If FrmDate > ToDate Then
                _genFn.RunScript(Me, "ShowError('Warning','From date should be less than or equal to to date');", True)
                txtFrmDate.Focus()
                Exit Sub
            End If
            ' Empty filter boxes are sent as empty strings, which the query treats as "no filter".
            Dim dtResultList As DataTable = LBL.GetOutSideTest(Session("LbCode"), FrmDate, ToDate, Type, txtPtNo.Value.Trim, txtBillNo.Value.Trim, txtserviceno.Value.Trim)
            If (dtResultList.Rows.Count > 0) Then
                ' Both values are quoted lists such as "'P1','P3'". Intersecting them keeps only
                ' codes the session was given. With the hidden field "'P1','P3'" and the session
                ' "'P1','P2'", NSCodes is "'P1'". The quotes must survive because the string
                ' becomes a DataTable.Select IN list.
                Dim NSCodes As String = String.Join(",", hdnNSCode.Value.Split(","c).Intersect(CStr(Session("PgCode")).Split(","c)))
                If NSCodes.Length > 0 Then
                    ' A test with no match gets a new empty table rather than a copy, because
                    ' CopyToDataTable throws on an empty row set.
                    If dtResultList.Select("PG_CODE IN (" & NSCodes & ")").Count > 0 Then
                        dtResultList = dtResultList.Select("PG_CODE IN (" & NSCodes & ")").CopyToDataTable()
                    Else
                        dtResultList = New DataTable()
                    End If
                Else
                    ' With no code in common, or an empty hidden field, the filter falls back to
                    ' all of the session's groups. A session value of "''" matches no row.
                    If dtResultList.Select("PG_CODE IN (" & Session("PgCode") & ")").Count > 0 Then
                        dtResultList = dtResultList.Select("PG_CODE IN (" & Session("PgCode") & ")").CopyToDataTable()
                    Else
                        dtResultList = New DataTable()
                    End If
                End If
            Else
                dtResultList = New DataTable()
            End If
            ' Attached view shows the row checkboxes of class dipchkbox and the title "Attached
            ' View Only"; unattached view hides both.
            If Type = "A" Then
                _genFn.RunScript(Me, "$('.dipchkbox').show()", True)
                divtitle.InnerHtml = "Attached View Only"
            Else
                _genFn.RunScript(Me, "$('.dipchkbox').hide()", True)
                divtitle.InnerHtml = ""
            End If
            If (dtResultList.Rows.Count > 0) Then
                RptOutsideList.DataSource = dtResultList
                RptOutsideList.DataBind()
            Else
                ' An empty string enumerates no items, so the repeater binds with no rows.
                RptOutsideList.DataSource = ""
                RptOutsideList.DataBind()
            End If
        Catch ex As Exception
            ' Logs the method name, the message and the URL, with the user code and page name left
            ' blank, and then shows a generic dialog.
            _genFn.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & HttpContext.Current.Request.RawUrl, ex, "", "")
            _genFn.RunScript(Me, "ShowError('Error','Error on load repeater ');", True)
        End Try
    End Sub

    Protected Sub btnSearchAttached_ServerClick(sender As Object, e As EventArgs) Handles btnSearchAttached.ServerClick
        LoadRepeater("A")
    End Sub
    ''' <summary>
    ''' Called from browser script with JSON {"paramData":{...}} using the keys read below. It
    ''' returns 1 when the update ran and 0 when anything throws, including a missing key. Rows
    ''' matched do not affect the result, because Execute's count is discarded.
    ''' </summary>
    <WebMethod(EnableSession:=True)>
    Public Shared Function SaveEnteredChecked(ByVal paramData As Dictionary(Of String, String)) As Integer
        Dim _genFn As New GenFunction()
        Dim slno As String = ""
        Dim chk As String = "N"
        Dim lbl As New LabResultBLL
        Dim flag As String = "", bmccnt As String = "", ptno As String = "", subpdcode As String = "", mainpdcode As String = ""
        Try
            ' With no signed-in user, CheckSession redirects, so the update below is not reached.
            _genFn.CheckSession()
            ptno = paramData("ptno")
            slno = paramData("Bmc_slno")
            mainpdcode = paramData("mainpdcode")
            subpdcode = paramData("subpdcode")
            bmccnt = paramData("bmccnt")
            chk = paramData("chk")
            flag = paramData("flag")
            ' Flag "E" sets the Entered column and flag "C" sets the Checked column. Any other
            ' flag leaves both columns as they were.
            lbl.SaveEnteredCheckedstatus(ptno, slno, mainpdcode, subpdcode, bmccnt, chk, flag)
            Return 1
        Catch ex As Exception
            _genFn.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & HttpContext.Current.Request.RawUrl, ex, "", "")
            Return 0
        End Try
    End Function
    ''' <summary>
    ''' Returns the count of lines attached as text, for example "1 Test(s) Attached", for the
    ''' browser to show. An empty bill, patient or sub-procedure widens the match to every line with
    ''' that serial number.
    ''' </summary>
    <WebMethod(EnableSession:=True)>
    Public Shared Function SaveAttachStatusCount(ByVal billNo As String, ByVal ptno As String, ByVal bmcslno As String, ByVal subpdcode As String) As String
        Dim _genFn As New GenFunction()
        Try
            _genFn.CheckSession()
            Return New LabResultBLL().SaveAttachStatus(billNo, ptno, bmcslno, subpdcode) & " Test(s) Attached"
        Catch ex As Exception
            _genFn.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & HttpContext.Current.Request.RawUrl, ex, "", "")
            Return "Error on attach"
        End Try
    End Function
    ''' <summary>
    ''' Same shape as SaveAttachStatusCount, but it sets the task-done flag and answers "n Task(s)
    ''' Updated".
    ''' </summary>
    <WebMethod(EnableSession:=True)>
    Public Shared Function UpdateTaskStatusCount(ByVal billNo As String, ByVal ptno As String, ByVal bmcslno As String, ByVal subpdcode As String) As String
        Dim _genFn As New GenFunction()
        Try
            _genFn.CheckSession()
            Return New LabResultBLL().UpdateTaskStatus(billNo, ptno, bmcslno, subpdcode) & " Task(s) Updated"
        Catch ex As Exception
            _genFn.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & HttpContext.Current.Request.RawUrl, ex, "", "")
            Return "Error on task update"
        End Try
    End Function
    ''' <summary>
    ''' Builds the group picker's HTML from the user's procedure groups and ticks those already
    ''' chosen. With CalFrm "N", the default used here, it also stores the ticked codes in
    ''' Session("PgCode") as a quoted list.
    ''' </summary>
    Public Sub FillProcedures(Optional CalFrm As Char = "N")
        Dim dtPG As DataTable
        Dim dtpgBll As LabResultBLL = New LabResultBLL()
        Dim NSstr As String = ""
        Dim active, chcked As String
        active = ""
        chcked = ""
        Dim i As Integer = 0
        Dim ActNSCode As String = ""
        ' Request("Module") may be Nothing, which GetProcedureGroups turns into '' and so matches
        ' every module.
        dtPG = dtpgBll.GetProcedureGroups(Request("Module"), Session("UserCode"))
        If Not IsNothing(Session("PgCode")) Then
            ' A session that already holds groups makes them the ticked ones. Groups given to the
            ' user later therefore stay unticked until a new session.
            hdnNSCode.Value = Session("PgCode")
        End If
        If (dtPG.Rows.Count > 0) Then

            NSstr = "<ul style='padding:0px;height:500px;margin-left:0px;'><span style='margin-top: 0px;width:100%;margin-left:0px;box-sizing:border-box' class='DocSelTitle'>" &
                    "<input type='checkbox' id='ChkAll' runat='server' style='float: left;margin-right: 19px;left:8px;top:2px'/>" &
                    "Change Procedure Groups</span> " &
                    "<img id='imgNurseClose' src='../Img/whiteclose.png' title='Close' class='BoxClose' style='background: rgb(100, 93, 93);opacity: unset;width: 14px;background: rgb(211, 71, 27);top:-13px; height: 14px;padding:3px;margin-right: 0px;margin-top:18px;'>"
            NSstr &= "<div style='width:100%;box-sizing:border-box;height:390px;overflow-y:auto'>"
            ' DataTable column names are not case-sensitive, so "PGC_DESC" sorts by pgc_desc.
            For Each dr As DataRow In dtPG.Select("", "PGC_DESC")
                If hdnNSCode.Value <> "" Then
                    ' Surrounding the code with quotes makes the match exact: "'P1'" is not found
                    ' in "'P10','P2'".
                    If hdnNSCode.Value.Contains("'" & dr("PG_CODE").ToString() & "'") Then
                        active = " class='Active' "
                        chcked = " checked='checked' "
                        ActNSCode = ActNSCode & dr("PG_CODE") & ","
                    Else
                        active = ""
                        chcked = ""
                    End If
                Else
                    ' With no chosen groups, every group is ticked and collected.
                    active = " class='Active' "
                    chcked = " checked='checked' "
                    ActNSCode = ActNSCode & dr("PG_CODE") & ","
                End If
                i = i + 1
                ' data-Nscode carries the code for client script. The description is trimmed and
                ' put in proper case, so "SEROLOGY" shows as "Serology".
                NSstr = NSstr & "<li data-Nscode=" & dr("PG_CODE") & "><a href='#' " & active & "><input type='checkbox' " & chcked & " id=chkProcedure" & i.ToString() & " style='float: left;margin-right: 19px;top: 3px;'/>" & Trim(StrConv(Trim(CType(dr("PGC_DESC"), String)), VbStrConv.ProperCase)) & "</a></li>"
            Next
            NSstr = NSstr & "</ul>"
            NSstr = NSstr & "<div style='width:100%;box-sizing:border-box;text-align:center;background-color: #f1f1f1;'>"
            NSstr = NSstr & "<input type='button' class='NewButton' id='btnNurseOk' value='Ok' runat='server' style='width: 55px;margin-top: 6px;margin-bottom: 5px;'/>"
            NSstr = NSstr & "<input type='button' class='NewButton' id='btnNurseClose' value='Cancel' runat='server' style='width: 55px;margin-left: 4px' />"
            NSstr = NSstr & "</div>"
            NSstr = NSstr & "</div>"
            divNurseStationSel.InnerHtml = NSstr
        Else
            ' With no groups, the picker is emptied and hidden, and ActNSCode stays empty.
            divNurseStationSel.InnerHtml = ""
            _genFn.RunScript(Me, "$('#divNurseStationSel').hide();", True)
        End If
        If CalFrm = "N" Then
            Dim charsToTrim As Char() = {","c}
            ActNSCode = ActNSCode.TrimEnd(charsToTrim)
            ' "P1,P2," becomes "P1,P2", then "P1','P2", then "'P1','P2'". With nothing ticked, the
            ' result is "''", which LoadRepeater's filter matches with no row.
            Session("PgCode") = "'" & ActNSCode.Trim.Replace(",", "','").TrimEnd(charsToTrim) & "'"
        End If
    End Sub

End Class
