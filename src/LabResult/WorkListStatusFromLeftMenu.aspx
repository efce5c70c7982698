<%@ Page Language="VB" AutoEventWireup="false" CodeBehind="WorkListStatusFromLeftMenu.aspx.vb"
    Inherits="LabResult_WorkListStatusFromLeftMenu" %>

<!DOCTYPE html PUBLIC "-//W3C//DTD XHTML 1.0 Transitional//EN" "http://www.w3.org/TR/xhtml1/DTD/xhtml1-transitional.dtd">
<html xmlns="http://www.w3.org/1999/xhtml">
<head runat="server">
    <meta http-equiv="Content-Type" content="text/html; charset=utf-8" />
    <title>Work List Status</title>
    <link href="../css/EMRStyle.css" rel="stylesheet" type="text/css" />
    <link rel="stylesheet" href="../css/EMRPatientRecord.css" type="text/css" />
    <link href="../css/NSStyle.css" type="text/css" rel="stylesheet" />
    <link href="../jqueryui/css/cupertino/jquery-ui-1.10.0.custom.css" type="text/css" rel="stylesheet" />
    <link href="../CSS/jquery.datetimepicker.css" rel="stylesheet" type="text/css" />
    <link href="../CSS/jquery-DT-pagination.css" rel="stylesheet" type="text/css" />
    <style type="text/css">.NewButton.Active, #divPagination a.Active { font-weight: bold; text-decoration: underline; }</style>
    <script src="../Scripts/jquery.min.js" type="text/javascript"></script>
    <script src="../Scripts/jquery.datetimepicker.full.min.js" type="text/javascript"></script>
    <script src="../Scripts/WorkListStatusFromLeftMenu.js" type="text/javascript"></script>
</head>
<body>
    <form id="form1" runat="server">
    <asp:ScriptManager ID="ScriptManager1" runat="server">
    </asp:ScriptManager>
    <asp:UpdatePanel runat="server" ID="Upd1">
        <ContentTemplate>
            <div id="DivFLT" style="width: 99%; line-height: 1.8; margin: 4px; box-shadow: 1px 1px 2px 2px #e3dfdf;
                padding: 4px 5px; border: 1px solid #b6dbf9;">
                <table>
                    <tr>
                        <td style="width: 18%">
                            <label for="txtFromDate">
                                From:</label>
                            <input type="text" id="txtFromDate" runat="server" onclick="javascript: NewCal('txtFromDate', 'ddmmyyyy');"
                                style="width:20%;" class="Mandatory" readonly="readonly" />
                            <label for="txtToDate">
                                To</lable>
                            <input type="text" id="txtToDate" runat="server" onclick="javascript: NewCal('txtToDate', 'ddmmyyyy');"
                                style="width:20%;" class="Mandatory" readonly="readonly" />
                            <label for="txtWorkGroup">
                                Work Group:</label>
                            <input type="text" id="txtWorkGroup" runat="server" style="" class="clsDictList" />
                            <input type="hidden" id="hdnSTRWorkGroup" runat="server" />
                            <input type="hidden" id="hdnWorkGroup" runat="server" />
                            <label for="txtPatientType">
                                Patient Type:</label>
                            <input type="text" id="txtPatientType" runat="server" style="" class="clsDictList" />
                            <input type="hidden" id="hdnSTRPatientType" runat="server" />
                            <input type="hidden" id="hdnPatientType" runat="server" />
                        </td>
                        <td>
                            <input type="button" class="NewButton IPOPType" data-type="" value="ALL" />
                            <input type="button" class="NewButton IPOPType" data-type="I" value="IP" />
                            <input type="button" class="NewButton IPOPType" data-type="O" value="OP" />
                        </td>
                        <td>
                            <input type="button" class="NewButton ResultType" data-type="" value="ALL" />
                            <input type="button" class="NewButton ResultType" data-type="RP" value="RP" />
                            <input type="button" class="NewButton ResultType" data-type="VP" value="VP" />
                            <input type="button" class="NewButton ResultType" data-type="VD" value="VD" />
                        </td>
                        <td>
                            <input id="BTNshow" runat="server" style="font-size: 12px;
                                    color: #2779aa; margin-left: 0px; width: 60px;" type="button" autocomplete="off"
                                value="Show" class="NewButton " onclick="" />
                        </td>
                        <td>
                            <input id="BTNClear" runat="server" style="font-size: 12px;
                                    color: #2779aa; margin-left: 4px; width: 60px;" type="button" autocomplete="off"
                                value="Clear" class="NewButton " onclick="" />
                        </td>
                    </tr>
                </table>
                <div id="divNurseStationSel" runat="server" class="LGShadow  divNurseStationSel" style="left: 9px; display: none;">
                </div>
                <table id="TBLNurseStationSel" border="0" width="100%" align="center" style="table-layout: fixed;
                    word-wrap: break-word;">
                </table>
                <div style="height: 14px; padding-right: 1px; margin: 0px 3px 1px 0px; text-align: center;
                    cursor: pointer; border-top: 1px solid #bed6f8; color: #15428B; font-size: 10px;
                    line-height: 2.2;" onclick="javascript:showhidedivSlidepanel('divNurseStationSel');">
                    <i id="idNurseStationSel" class="fa fa-angle-double-left"></i>
                    <label style="font-weight: normal; font-size: 10px; vertical-align: super; margin-left: 3px;
                        cursor: pointer">
                        NS(s)</label>
                </div>
                <input id="txtWorkListNo" runat="server" name="txtWorkListNo" type="text" style="margin-left: 3px;
                            width: 10%;" maxlength="30" tabindex="17" placeholder="Work List#" />
                <input id="txtSampleNo" runat="server" name="txtSampleNo" type="text" style="margin-left: 3px; width: 10%;"
                    maxlength="30" tabindex="17" placeholder="Sample#" />
                <input id="txtPatientName" runat="server" name="txtPatientName" type="text" style="margin-left: 3px;
                            width: 10%;" maxlength="30" tabindex="17" placeholder="Patient Name" />
                <input id="txtTestName" runat="server" name="txtTestName" type="text" style="margin-left: 3px; width: 10%;"
                    maxlength="30" tabindex="17" placeholder="Test" />
                <input id="txtBillNo" runat="server" name="txtBillNo" type="text" style="margin-left: 3px; width: 10%;"
                    maxlength="30" tabindex="17" placeholder="Bill#" />
                <input id="txtIPNo" runat="server" name="txtIPNo" type="text" style="margin-left: 3px; width: 10%;"
                    maxlength="30" tabindex="17" placeholder="IP#" />
                <input type="submit" id="btnSearchStatus" runat="server" accesskey="R" name="btnSearchStatus"
                    value="Search [Alt+R]" tabindex="21" class="NewButton" style="cursor: pointer; margin-right: 5px; line-height: 1;
                            padding: 4px;" />
                <input type="submit" id="btnSearchClear" runat="server" name="btnSearchClear" value="Clear"
                    tabindex="22" class="NewButton" style="cursor: pointer; margin-right: 5px; line-height: 1;
                            padding: 4px; margin-left: -4px;" />
            </div>
            <div id="DivFixedHDR" style="width:100%;">
                <asp:Table ID="HDRtab" runat="server" CssClass="CommonTable" CellPadding="0" CellSpacing="0"
                    Style="width: 100%;margin-top:0px;">
                    <asp:TableHeaderRow>
                        <asp:TableHeaderCell Width="2.5%">Sl#</asp:TableHeaderCell>
                        <asp:TableHeaderCell ID="THCwrap" Width="5%" CssClass="forWrapping" Wrap="true">Work List#</asp:TableHeaderCell>
                        <asp:TableHeaderCell Width="3.5%">Clinic</asp:TableHeaderCell>
                        <asp:TableHeaderCell Width="6.5%">Sample#</asp:TableHeaderCell>
                        <asp:TableHeaderCell Width="10.5%">Collected Date</asp:TableHeaderCell>
                        <asp:TableHeaderCell Width="6%">Patient ID</asp:TableHeaderCell>
                        <asp:TableHeaderCell Width="10%">Patient Name</asp:TableHeaderCell>
                        <asp:TableHeaderCell Width="22%">Test</asp:TableHeaderCell>
                        <asp:TableHeaderCell Width="10.5%">Result</asp:TableHeaderCell>
                        <asp:TableHeaderCell Width="3.4%">Bill#</asp:TableHeaderCell>
                        <asp:TableHeaderCell Width="10%">Bill Date</asp:TableHeaderCell>
                        <asp:TableHeaderCell Width="6%">IP#</asp:TableHeaderCell>
                        <asp:TableHeaderCell>Status</asp:TableHeaderCell>
                    </asp:TableHeaderRow>
                    <asp:TableRow>
                        <asp:TableCell ID="TDnoData" runat="server" HorizontalAlign="Center" ColumnSpan="13">No data exists asper activated search</asp:TableCell>
                    </asp:TableRow>
                </asp:Table>
            </div>
            <div id="DivSrchRslts" style="width: 100%; height: 345px; overflow-y: auto;">
                <asp:PlaceHolder ID="PLHlist" runat="server"></asp:PlaceHolder>
            </div>
            <input type="hidden" id="hdnIPOPtype" runat="server" />
            <input type="hidden" id="hdnStatusDate" runat="server" />
            <input type="hidden" id="hdnResultType" runat="server" />
            <input type="hidden" id="hdnNSCode" runat="server" />
            <input type="hidden" id="hdnFrmDate" runat="server" />
            <input type="hidden" id="hdnToDate" runat="server" />
            </div>
        </ContentTemplate>
    </asp:UpdatePanel>
    </form>
</body>
</html>
