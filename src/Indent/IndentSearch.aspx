<%@ Page Language="vb" AutoEventWireup="false" CodeBehind="IndentSearch.aspx.vb" EnableEventValidation="false" Inherits="IndentSearch" %>

<!DOCTYPE html PUBLIC "-//W3C//DTD XHTML 1.0 Transitional//EN" "http://www.w3.org/TR/xhtml1/DTD/xhtml1-transitional.dtd">
<html xmlns="http://www.w3.org/1999/xhtml">
<head runat="server">
    <title>Medicine Search</title>
    <link href="../css/FDStyle.css" rel="stylesheet" type="text/css" />
    <link href="../jqueryui/css/cupertino/jquery-ui-1.10.0.custom.css" rel="stylesheet" type="text/css" />
    <link href="../jqueryui/css/listbox.css" rel="stylesheet" />
    <script src="../Scripts/jquery-1.10.2.min.js"></script>
    <script src="../jqueryui/js/listbox.js"></script>
    
    <link rel="stylesheet" href="../css/EMRStyle.css"  type="text/css"/>
    <link rel="stylesheet" href="../css/EMRPatientRecord.css"  type="text/css"/>
    <script language="javascript" type="text/javascript">
        function ShowError(title, message) {
            alert(message);
        }

        function handleKeyDown() {
            var code = event.keyCode;

            if (code == 13) {
                if ('<%= HttpUtility.JavaScriptStringEncode(Request("CallFrom")) %>' == "Req") {
                    if ('<%= HttpUtility.JavaScriptStringEncode(Request("Type")) %>' == "Issue") {
                        alert("When Previous Request is Issued u can only do Stock Allocation [F8]");
                        return false;
                    }
                }

                if (parseInt(event.keyCode) == 13) {

                    $("#btnSearch").click();
                    return false;
                }
            }
            else {
                if (code == 78 && event.ctrlKey) {// CTRL + N
                    // Process event
                    $("#btnNew").click();
                    return false;
                }
                else if (code == 79 && event.ctrlKey) {// CTRL + O
                    // Process event
                    $("#btnOpen").click();

                    return false;
                }
                else if (code == 83 && event.ctrlKey) {// CTRL + S
                    // Process event

                    return false;
                }
                else if (code == 115) {// F4
                    // Process event
                    return false;
                }
                else if (code == 46 && event.ctrlKey) {// CTRL + DEL
                    // Process event

                    return false;
                }
                else if (code == 8 && event.ctrlKey) {// CTRL + BACK
                    // Process event

                    return false;
                }
                else if (code == 27) {
                    // Process event
                    $("#btnCancel").click();
                    return false;
                }
            }
        }

        $(document).ready(function () {
            document.onkeydown = handleKeyDown;
        });

        </script>
</head>
<body>
    <form id="form1" autocomplete="off" runat="Server">
    <asp:ScriptManager ID="ScriptManager1" runat="server">
    </asp:ScriptManager>
    <div>
        <asp:UpdateProgress ID="divLoadMessage" runat="server">
            <ProgressTemplate>
                <div class="divNormalMessage">
                    Processing.. Please Wait...
                </div>
            </ProgressTemplate>
        </asp:UpdateProgress>
        <asp:UpdatePanel runat="server" ID="UpdatePanel1">
            <ContentTemplate>
                <div id="PatientSearch" runat="server" class="LGBorder LGShadow" style="overflow: hidden; height: 170px;
                    background-color: rgba(133, 133, 133, 0.04); width: 100%;  color: Black; box-sizing: border-box;
                    font-weight: bolder;">
                    <div class="input_div marginp">
                        <p>
                            Group</p>
                        <select class="input_single2 WID jumpFocusToNext" name="cmbMedGroup" id="cmbMedGroup"
                            runat="server" autofocus style="text-transform: uppercase;">
                        </select>
                        <input type="hidden" name="hdnMedGroup" id="hdnMedGroup" value="" runat="server" />
                    </div>
                    <!--input_div-->
                    <div class="input_div">
                        <p>
                            Category</p>
                        <select class="input_single2 WID  jumpFocusToNext" name="cmbMedCategory" id="cmbMedCategory"
                            runat="server" style="text-transform: uppercase;">
                        </select>
                        <input type="hidden" name="hdnMedCategory" id="hdnMedCategory" value="" runat="server" />
                    </div>
                    <!--input_div-->
                    <div class="input_div">
                        <p>
                            Alias</p>
                        <input type="text" class="input_single jumpFocusToNext" placeholder="Item Alias"
                            name="txtMedicineaAlias" id="txtMedicineAlias" runat="server" maxlength="10" value="" />
                    </div>
                    <!--input_div-->
                    <div class="input_div">
                        <p>
                            Item</p>
                        <input type="text" class="input_single jumpFocusToNext" placeholder="3 characters are needed"
                            name="txtMedicine" id="txtMedicine" value="" runat="server" maxlength="100" />
                    </div>
                    <!--input_div-->
                    <div class="input_div">
                        <p>
                            Tax</p>
                        <select class="input_single2 WID jumpFocusToNext" name="cmbTax" id="cmbTax" runat="server" style="text-transform: uppercase;">
                        </select>
                        <input type="hidden" name="hdnTax" id="hdnTax" value="" runat="server" />
                    </div>
                    <!--input_div-->
                    <div class="input_div">
                        <p>
                            UOM</p>
                        <select class="input_single2 WID jumpFocusToNext" name="cmbUOM" id="cmbUOM" runat="server" style="text-transform: uppercase;">
                        </select>
                        <input type="hidden" name="hdnUOM" id="hdnUOM" value="" runat="server" />
                    </div>
                    <!--input_div-->
                    <div class="input_div">
                        <p>
                            Type</p>
                        <select class="input_single2 WID jumpFocusToNext" name="cmbMedType" id="cmbMedType"
                            runat="server" style="text-transform: uppercase;">
                        </select>
                        <input type="hidden" name="hdnMedType" id="hdnMedType" value="" runat="server" />
                    </div>
                    <!--input_div-->
                    <div class="input_div">
                        <p>
                            Generic</p>
                        <select class="input_single2 WID jumpFocusToNext" name="cmbGeneric" id="cmbGeneric"
                            runat="server" style="text-transform: uppercase;">
                        </select>
                        <input type="hidden" name="hdnGeneric" id="hdnGeneric" value="" runat="server" />
                    </div>
                    <!--input_div-->
                    <div class="input_div">
                        <p>
                            Manufacturer</p>
                        <select class="input_single2 WID jumpFocusToNext" name="cmbmanufacture" id="cmbmanufacture"
                            runat="server" style="text-transform: uppercase;">
                        </select>
                        <input type="hidden" name="hdnmanufacture" id="hdnmanufacture" value="" runat="server" />
                    </div>
                    <div class="input_div">
                        <p>
                            Medicine</p>
                        <input type="checkbox" style="vertical-align: -webkit-baseline-middle;"
                            id="chkMedicine" class="jumpFocusToNext" runat="server" />
                    </div>
                    <!--input_div-->
                    <div class="input_div">
                        <p>
                            Breakable</p>
                        <input type="checkbox" style="vertical-align: -webkit-baseline-middle;"
                            id="chkBreakable" class="jumpFocusToNext" runat="server" />
                    </div>
                    <!--input_div-->
                    <div class="input_div">
                        <p>
                            Outlet</p>
                        <input type="checkbox" style="vertical-align: -webkit-baseline-middle;"
                            id="chkOutlet" runat="server" />
                    </div>
                    <!--input_div-->
                </div>
                <div>
                    <table>
                        <tr>
                            <td>
                                <asp:Button runat="server" CssClass="NewButton" ID="btnMedSearch" Text="Search [Alt+R]"
                                    AccessKey="r" UseSubmitBehavior="true" Style="width: 200px; margin: 20px; margin-left: 246px;
                                    display: none;" />
                                <asp:Button runat="server" CssClass="NewButton" ID="btnSearch" Text="Search [Alt+R]"
                                    AccessKey="r" UseSubmitBehavior="true" Style="width: 200px; margin: 20px; margin-left: 246px;" />
                            </td>
                            <td>
                                <button type="button" id="btnClear" runat="server" class="NewButton" style="width: 200px;
                                    margin: 20px;" AccessKey="c">
                                    Clear [Alt+C]</button>
                            </td>
                        </tr>
                    </table>
                </div>
                <div class="LGShadow LGBorder" id="divSearch" runat="server" style="border-style: solid; width: 100%; box-sizing: border-box;">
                    <label id="lbldblclk" runat="server" style="padding-left: 998px; font-size: 15px;
                        font-weight: 700; display: none;">
                        Double click for item selection</label>
                    <div id="divItemSearch" runat="server" style="height:280px;overflow-y:auto;">
                    </div>
                    
                </div>
                <div class="cssNoContent" id="infodiv" style="margin-top: 59px; display: none">
                    No Data Found !
                </div>
                <input type="button" id="btnRefersh" runat="server" style="display: none" />
                <iframe id="frmOpeningStockEntry" style="width: 100%; display: none"></iframe>
            </ContentTemplate>
        </asp:UpdatePanel>
        
    </div>
    </form>
</body>
</html>
