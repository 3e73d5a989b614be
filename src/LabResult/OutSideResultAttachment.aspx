<%@ Page Language="vb" AutoEventWireup="false"
    Inherits="LabResult_OutSideTest" CodeBehind="OutSideResultAttachment.aspx.vb" %>


<!DOCTYPE html>

<html>

<head>
    <title></title>
         <link href="../Css/Buttons.css" rel="stylesheet" />
    <link href="../node_modules/jquery-ui-dist/jquery-ui.min.css" rel="stylesheet" />
    <link href="../node_modules/datatables.net-dt/css/dataTables.dataTables.min.css" rel="stylesheet" />
    <script src="../node_modules/jquery/dist/jquery.min.js" type="text/javascript"></script>
    <script src="../node_modules/jquery-ui-dist/jquery-ui.min.js" type="text/javascript"></script>
    <script src="../node_modules/datatables.net/js/dataTables.min.js" type="text/javascript"></script>
    <script src="../Scripts/Common.js" type="text/javascript"></script>
      <script type="text/javascript">
          $(document).keydown(function (e) {
              if (e.shiftKey && e.altKey && e.keyCode == 82) { $("[id$=btnSearch]").click(); }
          });
    </script>
    <script type="text/javascript">
        function disableCtrlKeyCombination(e) {
                //list all CTRL + key combinations you want to disable
                var forbiddenKeys = new Array('o', 's', 'c', 'p','n');
                var key;
                var isCtrl;
                if (window.event) {
                    key = window.event.keyCode;     //IE
                    if (window.event.ctrlKey)
                        isCtrl = true;
                    else
                        isCtrl = false;
                }
                else {
                    key = e.which;     //firefox 
                    if (e.ctrlKey)
                        isCtrl = true;
                    else 
                        isCtrl = false;
                }

                //if ctrl is pressed check if other key is in forbidenKeys array
                if (isCtrl) {
                    for (i = 0; i < forbiddenKeys.length; i++) {
                        //case-insensitive comparation
                        if (forbiddenKeys[i].toLowerCase() == String.fromCharCode(key).toLowerCase()) {
                           
                            return false;
                        }
                    }
                }
            return true;
        }
        
    </script>
     <script type="text/javascript">
         var prevId ;
        function ShowMenu(id) {
            if (prevId != id && prevId != undefined) {
                prevId.style.display = "none";

            }
            if (id.style.display == "none") {
                id.style.display = "block";
            }
            else {
                id.style.display = "none";
            }

            prevId = id;
        }
    </script>
     <script type="text/javascript">
        $(window).load(function () {
            $(".select-box").mouseup(function (e) {
                $(this).siblings(".select-box").removeClass("active");
            });
        });
  
    </script>
    <script type="text/javascript">
        $(document).ready(function () {
            $("#divNurseStationSel").hide();
        });
        function ShowDiv() {
            if ($("#divNurseStationSel").is(":hidden")) {
                $("#divNurseStationSel").show();
                BindNurseStations();
            }
        }
        function CloseShowMenudiv() {
            $("#divNurseStationSel").hide();
        };
        function ReloadPatientDetails(Item) {
            var nsCode = $(Item).attr('data-nscode');

            $("#hdnNSCode").val(nsCode);
            $("#txtNursestation").val($(Item).attr('data-nsname'));
            $("#divnursestationsdetails").html($(Item).attr('data-nsname'));
            $("#btnSearch").val("Search[Alt + R]");
        }
      
     </script>
    <script type="text/javascript">
        function enableDisableEntered(objEnteredCheckbox)
        {
            $(".chkChecked").removeAttr('checked');
            $(objEnteredCheckbox).attr("checked", true); 
        }
          function enableDisableChecked(objEnteredCheckbox)
        {
            $(".chkEntered").removeAttr('checked');
            $(objEnteredCheckbox).attr("checked", true); 
        }
    </script>
    <script type="text/javascript">
        $(function () {
            alert("OK")
        });
    </script>
     <script type="text/javascript">
         $(document).ready(function () {
             $(document).on('click', '#btnAttachTask', function () {

                 var CheckedSlnos = [];

                 $(".chkEntered:checked").each(function (i) { CheckedSlnos.push($(this).parent().parent().find('.hdnBmcslno').val()); $("#hdnSaveTask").val(1); });

                 if ($("#hdnSaveTask").val() == '0') {
                     $("#dialog").dialog("close");
                     $( '#DialogDiv' ).css( 'display', 'none' );

                     return false;

                 }
                 if (CheckedSlnos.length == 0) {
                     $("#dialog").dialog("close");
                     $('#DialogDiv').css('display', 'none');
                     window.parent.ShowAlert("Please Click Save To Update")
                     return false;
                 }
                 if (CheckedSlnos.length > 0) {
                     var list = JSON.stringify({
                         billNo: $('#txtBillNo').val(), ptno: $('#txtPtNo').val(), bmcslno: CheckedSlnos[0], subpdcode: $("#hdnsubptcode").val()
                     });
                     $.ajax({
                         type: "POST",
                         contentType: "application/json; charset=utf-8",
                         url: "OutSideResultAttachment.aspx/SaveAttachStatusCount",
                         data: list,
                         traditional: true,
                         dataType: "json",
                         success: function (results) {
                             $("#DialogDiv").html(results.d);
                             $("#hdnSaveTask").val(0);
                             $("#hdnsubptcode").val('');
                             $("#hdnmainptcode").val('');
                             $("#DialogDiv").dialog("close");
                             $('#DialogDiv').css('display', 'none');
                             alert(results.d);
                          
                         },
                         error: function (xhr) {
                             ShowAlert("Error");
                         }
                     });
                 }
             });
             $(document).on('click', '#btnViewTask', function () {

                 var CheckedSlnos = [];

                 $(".chkChecked:checked").each(function (i) { CheckedSlnos.push($(this).parent().parent().find('.hdnBmcslno').val()); $("#hdnSaveTask").val(1); });

                 if ($("#hdnSaveTask").val() == '0') {
                     $("#dialog").dialog("close");
                     $('#DialogDiv').css('display', 'none');
                     return false;

                 }
                 if (CheckedSlnos.length == 0) {
                     $("#dialog").dialog("close");
                     $('#DialogDiv').css('display', 'none');

                     alert("Please Click View Task To Attach When Pressing Upload Patient Info");
                     return false;
                 }
                 if (CheckedSlnos.length > 0) {
                     var list = JSON.stringify({
                         billNo: $('#txtBillNo').val(), ptno: $('#txtPtNo').val(), bmcslno: CheckedSlnos[0], subpdcode: $("#hdnsubptcode").val()
                     });
                     $.ajax({
                         type: "POST",
                         contentType: "application/json; charset=utf-8",
                         url: "OutSideResultAttachment.aspx/UpdateTaskStatusCount",
                         data: list,
                         traditional: true,
                         dataType: "json",
                         success: function (results) {
                             $("#DialogDiv").html(results.d);
                             $("#hdnSaveTask").val(0);
                             $("#hdnsubptcode").val('');
                             $("#hdnmainptcode").val('');
                             $("#DialogDiv").dialog("close");
                             $('#DialogDiv').css('display', 'none');
                             alert(results.d);
                         },
                         error: function (xhr) {
                         }
                     });
                 }
             });
         });
    </script>
     <style>
        input[type=text]  
        {
            text-transform: uppercase;
            -webkit-box-sizing: border-box;
            -moz-box-sizing: border-box;
            box-sizing: border-box;
        }
        .LGShadow
        {
            box-shadow: 1px 1px 7px #3d3d3d;
        }
        .w-20
        {
            width: 20%;
        }
        .force-overflow
        {
            min-height: 150px;
        }

        #openModalPrice
        {
            text-align: center;
        }
        .NewButton
        {
              width: 90px;
            height: 30px;
            margin-top: 10px;
        }
        .BtnStyle
        {
           width: 90px;
            height: 30px;
            padding: 4px 10px;
            margin-top: 10px;
            }
        .spclass:hover
        {
            background-color: green;
            color: white;
        }
    </style>
    <style type="text/css">
        
       .select-box 
        {
            padding: 0;
            margin: 0;
            position: relative;
            display: inline-block;
            font-family: arial;
            font-size: 12px;
            width: 110%;
            cursor: pointer;
            border: 0 none;
            -moz-user-select: -moz-none;
            -khtml-user-select: none;
            -webkit-user-select: none;
        }
        
        .select-box * 
        {
            box-sizing: border-box;
            -moz-box-sizing: border-box;
        }
        
        
        .select-box .default-option:after 
        {
            content: "";
            display: inline-block;
            background-image: url('../App_Themes/Yellow/TriangleArrow.png');
            background-position: 0 0;
            background-repeat: no-repeat;
            width: 7px;
            height: 7px;
            position: absolute;
            right: 5px;
            top: 43%;
        }
        h4
        {
             margin-bottom:1px !important;
            }
        
        .select-box .select-options:after 
        {
            content: "";
            display: inline-block;
            background-image: url('../App_Themes/Yellow/TriangleArrow.png');
            background-position: 0 0;
            background-repeat: no-repeat;
            width: 7px;
            height: 7px;
            position: absolute;
            right: 7px;
            top: 42%;
        }
        
        .select-box.active.drop-left .default-option:after,
         .select-box.active.drop-left .select-options:after
        {
            background-image: url('../App_Themes/Yellow/TriangleDrop.png');
        }
        
        
        .select-box .select-options 
        {
            display: none;
            padding: 0;
            margin: 4px 0 0 0;
        }
        
        .select-box.active .select-options 
        {
            display: block;
            position: absolute;
            background: #FFF;
            width: 100%;
            top: 100%;
            left: 0;
            padding: 0;
            margin: 4px 0 0 0;
            border: 1px solid #ccc;
            box-shadow: 0 2px 3px #ccc;
            z-index: 100;
        }
        
        .select-box.active.drop-left .select-options 
        {
            left: auto;
            right: 0;
        }
        
        .select-box.active.drop-up .select-options 
        {
            top: auto;
            bottom: 100%;
        }
        
        .select-box.active .select-options:before 
        {
            content: "";
            display: inline-block;
            background-image: url('../App_Themes/Yellow/TriangleUp.png');
            background-position: 0 0;
            background-repeat: no-repeat;
            position: absolute;
            z-index: 2;
            left: 0;
            top: 0;
            margin: -23% 0 0 5%;
            width: 10px;
            height: 10px;
        }
        
        .select-box.active.drop-left .select-options:before 
        {
            left: auto;
            right: 5%;
        }
        
        .select-box.active.drop-up .select-options:before 
        {
            top: auto;
            bottom: 0;
            margin: 0 0 -23% 5%;
            background-image: url('../App_Themes/Yellow/TriangleDown.png');
        }
        
        .select-box.active.drop-left.drop-up .select-options:before 
        {
            left: auto;
            right: 5%;
        }
        
        .select-box .select-options li 
        {
            background: none;
            padding: 7px 15px 7px 15px;
            border: 0 none;
            position: relative;
            color: #646464;
        }
        .force-overflow
        {
            height:auto;
            }
        .select-box .select-options li:hover 
        {
            background: #e9e9e9;
        }
        .Newcolor:hover
        {
            background-color: lightblue;
            }
        
        .select-box label 
        {
            display: block;
            font-size: 11px;
            color: #656565;
            font-weight: bold;
            padding-left: 2%;
        }
        
        .select-box label img 
        {
            vertical-align: middle;
            border: 0 none;
            margin-right: 7px;
            margin-top: -1px;
        }
        
        .select-box label span 
        {
            position: relative;
        }
    </style>
    <style type="text/css">
        .tablerow:hover
        {
            background-color: cornflowerblue;
            color: black;
            cursor: pointer;
            }
    </style>
      <style>
        .float
        {
            position: absolute;
            left: 90%;
            top: 40%;
            width: 7%;
            cursor: pointer;
            -moz-animation-duration: 4s;
            -webkit-animation-duration: 4s;
        }
         .IconActive
        {
            height: 20px;
            float: right;
            padding: 0px;
            background-size: 20px;
            width: 20px;
            margin: 0px;
            margin-top: -23px;
            margin-right: 20px;
        }
         img.NewButton
        {
            cursor:pointer;
            }
         .divtitle
        {
            font-size: 16px;
            font-weight: bold;
            text-align: center;
            padding: 5px;
            height: 13px;
            margin-bottom: 3px;
            background:  #404040;
            color: white;
        }
         .divlabsummary
        {
            cursor: pointer;
            font-size: 13px;
            font-weight: 500;
            margin-left:4px;
            text-align: left;
            padding-left:5px;
            padding: 5px;
            height: 13px;
            color:white;
        }
        .divlabsummary:hover
        {
            cursor: pointer;
            text-decoration: underline;
        }
          .dynamiclabsum
        {
            cursor: pointer;
            font-size: 13px;
            font-weight: bold;
            margin-left:4px;
            text-align: left;
            padding-left:5px;
            padding: 5px;
            height: 13px;
            color:white;
        }
        .dynamiclabsum:hover
        {
            cursor: pointer;
            text-decoration: underline;
        }
    </style>
    <style type="text/css">
        .trimchar
        {
            white-space: nowrap;
            overflow: hidden;
            width: 100%;
            text-overflow: ellipsis;
            color: #554646;
        }
        .Trimchar
        {
            white-space: nowrap;
            overflow: hidden;
            width: 100%;
            text-overflow: ellipsis;
            color: #554646;
        }
    </style>
    <style>
         .hide-calendar .ui-datepicker-calendar {
             display: none;
         }
        .ui-widget
        {
             text-transform: uppercase;
            }
        .force-overflow
        {
            min-height: 150px;
        }
        .Container > div
        {
            font-family: Arial;
        }
        .ui-state-hover
        {
            background: none;
        }
        .ui-widget-content
        {
            background: none;
        }
        .side-ngg .float2:hover .fgg
        {
            -webkit-transform: rotate(360deg);
            transform: rotate(360deg);
        }
        .float2
        {
            transition: all 0.9s ease 0s;
        }
        .floatsearch
        {
            -webkit-transform: rotate(1deg);
            transform: rotate(11deg);
        }
        .side-ngg .fg
        {
            transition: all 1s ease 0s;
        }
        .floatsearch:hover
        {
            -webkit-transform: rotate(360deg);
            transform: rotate(360deg);
        }
        img.NewButton
        {
            cursor:pointer;
            }
        #chkAge {
            color: inherit;
            font: inherit;
            margin: 0;
        }

        .side-ngg .fgg {
            cursor: pointer;
            float: right;
            font-size: 19px;
            height: 50px;
            margin: 0;
            padding: 9px 0 0;
            text-align: center;
            width: 50px;
        }
        span#spnfrmDate {
            cursor: pointer;
            float: right;
            font-size: 17px;
            height: 30px;
            margin-left: 70%;
            padding: 6px 0 0;
            text-align: center;
            width: 30px;
        }
        #spnClear:hover {
            color: #aba7a7;
        }
        #spnTodate:hover {
            color: #aba7a7;
        }
        fieldset.scheduler-border {
            border: 1px groove #ddd !important;
            padding: 0 9px !important;
            margin: 10px 0px 10px 0px !important;
            -webkit-box-shadow: 0px 0px 0px 0px #000;
            box-shadow: 0px 0px 0px 0px #000;
        }

        legend.scheduler-border {
            font-size: 13px !important;
            width:inherit;
            padding:0 10px;
            border-bottom:none;
            margin-bottom: 0;    
        }
        span#spnClear {
            cursor: pointer;
            float: right;
            font-size: 17px;
            height: 30px;
            margin-left: 70%;
            padding: 6px 0 0;
            text-align: center;
            width: 30px;
        }
         .input[type=text]
        {
            text-transform:uppercase;
        }
        fieldset.scheduler-border {
            border: 1px groove #ddd !important;
            padding: 0 9px !important;
            margin: 10px 0px 10px 0px !important;
            -webkit-box-shadow: 0px 0px 0px 0px #000;
            box-shadow: 0px 0px 0px 0px #000;
        }
         .spclass:hover
        {
            background-color: green;
            color: white;
        }
          #chkAge {
            color: inherit;
            font: inherit;
            margin: 0;
        }

      
        span#spnfrmDate {
            cursor: pointer;
            float: right;
            font-size: 17px;
            height: 30px;
            margin-left: 70%;
            padding: 6px 0 0;
            text-align: center;
            width: 30px;
        }
        #spnClear:hover {
            color: #aba7a7;
        }
        #spnTodate:hover {
            color: #aba7a7;
        }
        fieldset.scheduler-border {
            border: 1px groove #ddd !important;
            padding: 0 9px !important;
            margin: 10px 0px 10px 0px !important;
            -webkit-box-shadow: 0px 0px 0px 0px #000;
            box-shadow: 0px 0px 0px 0px #000;
        }

        legend.scheduler-border {
            font-size: 13px !important;
            width:inherit;
            padding:0 10px;
            border-bottom:none;
            margin-bottom: 0;    
        }
        span#spnClear {
            cursor: pointer;
            float: right;
            font-size: 17px;
            height: 30px;
            margin-left: 70%;
            padding: 6px 0 0;
            text-align: center;
            width: 30px;
        }
 
    </style>
   
    
</head>
<body >
      
        <form id="DischargeRequest" runat="server">
        <asp:ScriptManager ID="ScriptManager1" runat="server">
        </asp:ScriptManager>
        <asp:UpdatePanel ID="UpdatePanel1" runat="server" >
            <ContentTemplate>
                <input type="hidden" id="hidHideResultRight" runat="server" />
                <input type="hidden" id="hidStatus" runat="server" />
                <input type="hidden" id="hdnsubptcode" />
                        <head>
                <link href="../css/Buttons.css" type="text/css" rel="stylesheet" />
                        </head> 
                            <div>
                                 <table>
                            <tr>
                                <td style="display:none">
                                    <h4 for="txtFrmDate">
                                        From 
                                    </h4>
                                </td>
                                <td>
                                    <input type="text" onclick="FrDate();" id="txtFrmDate" runat="server" style="width:150px" readonly="readonly" />
                                </td>
                               <td style="display:none">
                                    <h4 for="txtToDate">
                                        To 
                                    </h4>
                                </td>
                                <td>
                                    <input type="text" onclick="ToDate();" id="txtToDate" runat="server" style="width:150px" readonly="readonly" />
                                </td>
                              <td style="float: left; width:25%;position: relative;vertical-align: top;">
                                    <ul style="padding:0 !important;">
                                        <div style="margin-bottom: 0px!important;">
                                            <li style="margin-top:9%;">
                                                <input type="text" readonly="readonly" style="width: 150px" onclick="ShowDiv(); SetWaterMark()"
                                                    placeholder="Select Nurse Station" id="txtNursestation">
                                            </li>  <br />
                                        </div>
                                    </ul>
                                    <div runat="server" id="divNurseStationSel" class="LGShadow  divNurseStationSel" style="display: none;">
                                                </div>
                                                <input type="hidden" id="hdnNSCode" runat="server" />
                                </td>
                                <td style="float: left; width: 10%; position: relative;">
                                    <ul style="padding:0 !important">
                                    <li style="margin-top:12%;">
                                        <input type="button" id="btnSearch" runat="server" accesskey="R" style="width: 100px;margin-top:2%; height: 25px;"
                                            title="Click To Search List" value="Search[Alt + R]" class="NewButton" />

                                    <input type="button" id="btnSearchAttached" runat="server" style="width: 100px; height: 25px;margin-top:2%;"
                                            title="Click To View Attached List" value="View Attached" class="NewButton" />
                                     </li>
                                          </ul>
                                </td>
                                <td>
                                    <h4 for="txtBillNo">
                                        Bill #
                                    </h4>
                                    <input type="text" onblur="GetBIllNumber(this);" class="" pasteable="true" style="width: 150px;" id="txtBillNo" runat="server" />
                                </td>
                                <td>
                                    <h4 for="txtPtNo">
                                        Patient #
                                    </h4>
                                    <input type="text" onblur="GetPatientNumber(this);" pasteable="true" style="width: 150px;" class="" id="txtPtNo" runat="server" />
                                </td>
                                <td runat="server" style="" id="tdlblserviceno">
                                    <label class="" for="txtserviceno">
                                        Service #
                                    </label>
                                </td>
                                <td runat="server" style="" id="tdtxtserviceno">
                                    <input type="text" class="" id="txtserviceno" runat="server" pasteable="true" style="width: 150px;" />
                                </td>
                            </tr>
                        </table>
                            </div>
                       
                        <div id="divtitle" runat="server" style="font-size: 16px; font-weight: bold;text-align:center;padding:5px;height:13px;margin-bottom:3px">
                        </div>
                        <asp:Repeater runat="server" ID="RptOutsideList">
                                <HeaderTemplate>
                                    <table class="FixedHeader-ify Container" id="tblOutsideList" style="font-family: Arial;
                                        font-size: 11px; width: 100%; border-collapse: collapse;">
                                        <thead>
                                            <tr style="background-color: #737373; color: white;">
                                                <th style="">
                                                    Slno
                                                </th>
                                                <th style="">
                                                    BillNo
                                                </th>
                                                <th style="">
                                                    BillDate
                                                </th>
                                                <th style="">
                                                   Case Name
                                                </th>
                                                <th style="">
                                                    Last Name
                                                </th>
                                                <th style="">
                                                    First Name
                                                </th>
                                                <th style="">
                                                    Out Lab
                                                </th>
                                                <th style="">
                                                    PtId
                                                </th>
                                                <th style="">
                                                    PtName
                                                </th>
                                                <th style="">
                                                    Age/Gender
                                                </th>
                                                <th style="">
                                                    Procedure
                                                </th>
                                                <th style="">
                                                    Sub Procedure
                                                </th>
                                                <th style="">
                                                    Category
                                                </th>
                                                <th style="">
                                                    Amount
                                                </th>
                                                <th>
                                                </th>
                                                  <th style="width:4% !important">
                                                     <label>
                                                       <input type="button" class="NewButton btnAttachTask" id="btnAttachTask"
                                                        style="margin-left: 5px;margin-top:0% !important; float: left;width:95%" value="Attach" />
                                                    </label>
                                                </th>
                                                 <th style="width:4% !important">
                                                       <label>
                                                        <input type="button" class="NewButton btnViewTask" id="btnViewTask"
                                                        style="margin-left: 5px;margin-top:0% !important; float: left;width:95%" value="View" /></label>
                                                </th>
                                            </tr>
                                        </thead>
                                        <tbody>
                                </HeaderTemplate>
                                <ItemTemplate>
                                <tr>
                                    <td style="">
                                        <%# Container.ItemIndex + 1 %>
                                        <input id="hidSlno" runat="server" type="hidden" value='<%# Container.ItemIndex + 1 %>' />
                                        <input type="hidden" class="hdnBmcslno" value='<%# Container.DataItem("bmc_slno") %>' />
                                    </td>
                                    <td style="">
                                        <%# Container.DataItem("bm_no") %>
                                    </td>
                                    <td style="">
                                        <%# CDate(Container.DataItem("bmd_date")).ToString("dd/MM/yyyy hh:mm:ss tt", System.Globalization.CultureInfo.InvariantCulture) %>
                                    </td>
                                    <td style="">
                                        <%# Container.DataItem("batchno") %>
                                    </td>
                                    <td style="padding-left:2px;">
                                        <%# Container.DataItem("batchDate") %>
                                    </td>
                                    <td style="padding-left:2px">
                                        <%# Container.DataItem("lab") %>
                                    </td>
                                    <td style="" title=" <%# Container.DataItem("outlab") %>">
                                        <div class="Trimchar">
                                            <%# Container.DataItem("outlab") %>
                                        </div>
                                    </td>
                                    <td style="">
                                        <%# Container.DataItem("pt_no") %>
                                    </td>
                                    <td style="width:12% !important" title='<%# Container.DataItem("ptc_ptname") %>'>
                                        <div class="Trimchar">
                                            <%# Container.DataItem("ptc_ptname") %> 
                                        </div>
                                    </td>
                                    <td style="width:6% !important" title='<%# Container.DataItem("AgeGender") %>'>
                                        <div class="Trimchar">
                                           <%# Container.DataItem("AgeGender") %>
                                        </div>
                                    </td>
                                    <td style="width:13% !important" title='<%# Container.DataItem("mainProcedure") %>'>
                                        <div class="Trimchar">
                                            <%# Container.DataItem("mainProcedure") %>
                                        </div>
                                    </td>
                                    <td style="width:13% !important" title='<%# Container.DataItem("SubProcedure") %>'>
                                        <div class="Trimchar">
                                            <%# Container.DataItem("SubProcedure") %>
                                        </div>
                                    </td>

                                    <td style="">
                                        <%# Container.DataItem("BillCategory") %>
                                    </td>
                                    <td style="text-align:right;">
                                        <%# Container.DataItem("bmn_netamt") %>
                                    </td>
                                    <td style="text-align:center">
                                        <img style="padding:3px;margin-top:0px" id="btnAttach" runat="server"
                                            data-billdate='<%# CDate(Container.DataItem("bmd_date")).ToString("dd/MM/yyyy hh:mm:ss tt", System.Globalization.CultureInfo.InvariantCulture) %>'
                                            data-ptno='<%# Container.DataItem("pt_no") %>'
                                            data-bmcslno='<%# Container.DataItem("bmc_slno") %>'
                                            data-bmccnt='<%# Container.DataItem("bmc_cnt") %>'
                                            data-mainpdcode='<%# Container.DataItem("pd_code") %>'
                                            data-subpdcode='<%# Container.DataItem("TSC_PDCODESUB") %>'
                                            class='<%# IIf(Container.DataItem("BDC_DOCATTACHED") = "Y" And Container.DataItem("tsc_entered") = "Y", "NewButton btnView", "NewButton btnAttach") %>'
                                            src='<%# IIf(Container.DataItem("BDC_DOCATTACHED") = "Y" And Container.DataItem("tsc_entered") = "Y", "../Img/view.png", "../Img/Clip.png") %>'
                                            title='<%# IIf(Container.DataItem("BDC_DOCATTACHED") = "Y" And Container.DataItem("tsc_entered") = "Y", "View Attachments", "Attach File") %>' />
                                    </td>
                                    <td class="dipchkbox" style="text-align:center; display: none;">
                                        <input id="chkEntered" runat="server" class="chkEntered" type="checkbox" onclick="enableDisableEntered(this)" disabled="disabled"
                                            checked='<%# IIf(Container.DataItem("tsc_entered") = "Y", True, False) %>'
                                            data-bmcslno='<%# Container.DataItem("bmc_slno") %>'
                                            data-ptno='<%# Container.DataItem("pt_no") %>'
                                            data-mainpdcode='<%# Container.DataItem("pd_code") %>'
                                            data-subpdcode='<%# Container.DataItem("TSC_PDCODESUB") %>'
                                            data-bmccnt='<%# Container.DataItem("bmc_cnt") %>' />
                                    </td>
                                    <td class="dipchkbox" style="text-align:center; display: none;">
                                        <input id="chkChecked" runat="server" class="chkChecked" type="checkbox" onclick="enableDisableChecked(this)" disabled="disabled"
                                            checked='<%# IIf(Container.DataItem("tsc_checked") = "Y", True, False) %>'
                                            data-bmcslno='<%# Container.DataItem("bmc_slno") %>'
                                            data-ptno='<%# Container.DataItem("pt_no") %>'
                                            data-mainpdcode='<%# Container.DataItem("pd_code") %>'
                                            data-subpdcode='<%# Container.DataItem("TSC_PDCODESUB") %>'
                                            data-bmccnt='<%# Container.DataItem("bmc_cnt") %>' />
                                    </td>
                                    
                                </tr>
                            </ItemTemplate>
                            <FooterTemplate>
                                </tbody>
                                </table>
                            </FooterTemplate>
                        </asp:Repeater>
                                    <div>
                                        <center>
                                               <input type="button" id="btnCancel" runat="server" style="width:100px;height:30px;" value="Cancel"
                                                title="Click Here To Cancel Result" class="NewButton BtnStyle" />
                        </div>
                   
              
            </ContentTemplate>
        </asp:UpdatePanel>
        <div id="CallingPage" style="display: none">
            <iframe id="CallingPageDiv" style="width: 700px; height: 600px; border: 0px; display: none"></iframe>
        </div>
    </form>
</body>
</html>
