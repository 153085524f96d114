<%@ Page Language="vb" AutoEventWireup="false" MasterPageFile="~/OP/OPHome.master" Inherits="OP_OutPatientHome" Codebehind="OPHome.aspx.vb" %>

<asp:Content ID="Content1" ContentPlaceHolderID="MasterHead" runat="server">

    <script src='<%= HttpUtility.HtmlAttributeEncode(Request("App")) %>Scripts/OP/ophome.js'
        type="text/javascript"></script>

    <script>
        $(document).ready(function () {

            var DatestatusCbPy = "";
            Value_CreditApproval = false;
            Editno = '0';
            VisitCancel = 0;
            IdBill = '';
            CounterCode = '<%= Session("OpCounter") %>';
            IdGvTopUpBill = 'grdOPBill';
            EscString = "Please reconfirm your payment information.";
            $('#btnSave').hide();
            $('#btnRePrint').hide();

            $('#cmbSubType').change(function () {
            });

            $('#cmbScheme').change(function () {
            });


            $('#cmbCategory').change(function () {
                ComboCategorySelectedValue = this.selectedIndex;
                ProcUomDisc($('#cmbCategory').val(), 'cmbCategory');
            });

            $('#txtCardNo').keyup(function () {


                if ($(this).val() == '') {
                    return false;
                }


            });
            $('#txtDoctor').val('');
            $('#txtDate').val('<%= DateTime.Today.ToString("dd MMM yyyy") %>');

            $('#txtSelectedDate').val('<%= DateTime.Today.ToString("dd/MM/yyyy") %>');
            MaxDiscType = 'Both'

                $('#<%= ddlCustomer.ClientID %> option:eq(0)').prop("selected", true);
                $('#<%= ddlBillSerial.ClientID %> option:eq(0)').prop("selected", true);
                $('#<%= ddlType.ClientID %> option:eq(0)').prop("selected", true);
            $('#txtFDate').val()


            var CurrDate = new Date();

            $("#txtFDate").datepicker({
                changeYear: true,
                changeMonth: true,
                dateFormat: 'dd/mm/yy',
            });
            $('#txtFDate').val(CurrDate.format('dd/MM/yyyy'));

            $("#txtFDate").datepicker().on("change", function () {
                if ($('#txtFDate').val() != '') {
                    if (Value_diff($('#txtFDate').val(), CurrDate.format('dd/MM/yyyy'), 'D') < 0) {
                    }
                }
                else {
                    $('#txtFDate').val(CurrDate.format('dd/MM/yyyy'));
                }
                var toDate = $("#txtFDate").datepicker('getDate');

            if ($('#txtFDate').val() != '') {

                if (Value_diff($('#txtTDate').val(), $('#txtFDate').val(), 'D') < 0) {
                    $('#txtTDate').val($('#txtFDate').val());
                }

            }

            });

            $("#txtTDate").datepicker({
                changeYear: true,
                changeMonth: true,
                dateFormat: 'dd/mm/yy'
            });
            $('#txtTDate').val(CurrDate.format('dd/MM/yyyy'));

            $("#txtTDate").datepicker().on("change", function () {

                if ($('#txtTDate').val() != '') {
                    if (Value_diff($('#txtTDate').val(), CurrDate.format('dd/MM/yyyy'), 'D') < 0) {
                    }
                }
                else {
                    $('#txtTDate').val(CurrDate.format('dd/MM/yyyy'));
                }

                var toDate = $("#txtTDate").datepicker('getDate');
            if ($('#txtFDate').val() != '') {

                if (Value_diff($('#txtTDate').val(), $('#txtFDate').val(), 'D') < 0) {
                    $('#txtFDate').val($('#txtTDate').val());
                }

            }
            });

                $('#<%= ddlCustomer.ClientID %> option:eq(0)').prop("selected", true);
                $('#<%= ddlBillSerial.ClientID %> option:eq(0)').prop("selected", true);
                $('#<%= ddlType.ClientID %> option:eq(0)').prop("selected", true);
            $("#txtFDate").datepicker().datepicker('setDate', CurrDate);
            $("#txtTDate").datepicker().datepicker('setDate', CurrDate);
            $('#txtBillno').val('');
            $('#txtPtno').val('');
            $('#txtPtname').val('');
            $('#txtNetamt').val('');

            GetHeadCustomer();
            GetBillSerialCustomer('CUSTOMER')

            if (UserCode == 'GST') {
                hoCode = '<%= Session("HoCode") %>';
                var usCode = '<%= Session("UserCode") %>';
                var usname = '<%= Session("UserName") %>';
                userhoCode = hoCode + 'HS';
                LoadDefaultTime();
                if (usCode != 'HES') {
                    GetCounters();
                }
            }
            else {
                hoCode = '<%= Session("HoCode") %>';
                var usCode = '<%= Session("UserCode") %>';
                var usname = '<%= Session("UserName") %>';
                userhoCode = hoCode + 'HU';
                LoadDefaultTime();
                if (usCode != 'HES') {
                    GetCounters();
                }
            }

            LoadDefaultTime();

            $('#btnSearchOptions').click(function () {

                var ddlType = $("#<%= ddlType.ClientID %> option:selected").val();
                var ddlCustomer = $("#<%= ddlCustomer.ClientID %> option:selected").val();
                var ddlBillSerial = $("#<%= ddlBillSerial.ClientID %> option:selected").val();

                $('#divMoreOption').show();
            });

            $('#btnSearchPanelClose').click(function () {

                $('#divMoreOption').hide();
            });


            $('#btnNew').click(function () {

                $("#txtNetamt,#txtPtno,#txtPtname,#txtMobno,#txtDrname,#txQty,#txtBatchno").val('');
                $('#txtExpdt').val(CurrDate.format('dd/MM/yyyy'));

            });


            $('#btnSave').click(function () {

                ProcBackupTopupBill(IdBill);


            });

            $('#btnRead').click(function () {

                ProcBackupTopupBillDelete();


            });

            $('#btnReadPo').click(function () {

                ProcBackupTopupBillDelete();


            });

            $('#txtDoctor').click(function () {

                ddlHead = ddlCustomer.ClientID;
                OpenHelpPopup("divDoctorHelpOP");
            });

            $("#txtDoctor").autocomplete({
                source: function (request, response) {
                    var param = {
                        DrName: $('#txtDoctor').val() + '%', ResType: 'DoctorList', SpType: 'P', ClientParameters1: '', ClientParameters2: '',
                        ClientParameters3: '', ClientParameters4: '', ClientParameters: '', SSql: ''
                    };
                    $.ajax({
                        url: "../OP/OPHome.aspx/GetPoDoctorHelp",
                        data: JSON.stringify(param),
                        dataType: "json",
                        type: "POST",
                        contentType: "application/json; charset=utf-8",
                        success: function (data) {
                            response($.map(data.d, function (item) {
                                return {
                                    label: item.split(',')[2],

                                };
                            }))
                        },
                        error: function (XMLHttpRequest, textStatus, errorThrown) {
                        }
                    });
                },
                minLength: 2,
            });


            $('#btnBillCancel').click(function () {

                if ($('#NewReception').val() != 0) {
                    alert('New Reception');

                    release(function (result) {
                        if (result == true) {

                        }

                    });


                }

                if ($('#releaseRC').val() == 0) {

                    OpenHelpPopup('BillCancel');
                    PopupLoadingEvent('OPBilling');

                }
                else if ($('#releaseRC').val() == 1) {

                    ReadonlyReceiptControls();
                    OpenHelpPopup('BillCancel');
                    PopupLoadingEvent('OPBilling');

                }
                else if ($('#releaseVSC').val() == 1) {

                    radioBtn = 1;

                    OpenHelpPopup('VisitSelection');
                    PopupLoadingEvent('OPBilling_visit');
                }


            });


            $('.mmpBtnItemSelect,#btnBillDel').click(function () {

                $('#txtTdocno').val(IdBill)
                            $("#divLoading").css("display", "block");
                            var paramData = {};
                            paramData.hocode = '<%= Session("HoCode") %>';
                            paramData.uscode = '<%= Session("UserCode") %>';
                            var ProcBackupGetData = $.ajax({
                                type: "POST",
                                url: "OPHome.aspx/GetIpBillCancelData",
                                data: "{'BackupId': '" + IdBill + "','strBkslno': '" + strBkslno + "','TableName': 'BACKUP_SERVER_UPDATING','uscode': '" + paramData.uscode + "','Hocode': '" + paramData.hocode + "','currentTime': '" + $('#txtcurrentTime').val() + "'}",
                                dataType: 'json',
                                contentType: "application/json; charset=utf-8",
                                async: true
                            });

                            ProcBackupGetData.done(function (data) {

                                $("#divLoading").css("display", "none");

                                if (data.d != '' && data.d != 'SUCCESS') {
                                    alert("Bill Data missing to backup..");
                                    return false;
                                }
                                else {
                                }

                            });

                            ProcBackupGetData.fail(function (jqXHR, textStatus) {

                                 $("#divLoading").css("display", "none");

                            });





                        });

            $('#ddlBillSerial').change(function () {

                GetCounters();


            });




            $('#btnOk').click(function () {


                if ($('#hidBkslno').val() != '') {

                    var param = {
                        Bkslno: $('#hidBkslno').val(), CancelType: 'OPCancelPop', WardCode: '', BedCode: '', TableCode: '',
                        ClientParameters1: '', ClientParameters2: '', ClientParameters3: '', ClientParameters4: '',
                        ClientParameters: '', SSql: ''
                    };

                }
                else {

                    alert('Bkslno is Empty');
                    return false;
                }
            });

            $('#btnOk_Visit').click(function () {


                if ($('#hidBkslno').val() != '') {

                    var param = { billno: $('#hidBkslno').val(), radioBtn: radioBtn };

                }
                else {

                    alert('Bkslno is Empty');
                    return false;
                }
            });

            $("#btnCancel").click(function () {

                $('#divConfirmation').html('');

                $('#divConfirmation').dialog("close");

            });

            $("#btnCancel_visit").click(function () {

                $('#divConfirmation').html('');

                $('#divConfirmation').dialog("close");

            });

            $('#OPBillCancel,.OpPageclose').click(function () {

                radioBtn = 0;
                VisitCancel = 0;

                $('#btVisitCancel').click();

                $('#VisitList').remove();
                $("#drEstimatelist").remove();
            });

            $('#txtReason').keyup(function (event) {

                if (event.keyCode == '13') {

                    $('#btVisitCancel').click();
                }

            });


            PopupLoadingEvent('OPBilling');

            document.getElementById('btVisitCancel').onclick = function (e) {

                VisitCancel = 0;
                if (document.getElementById("normalVisitCancel").style.display == '') {
                    VisitCancel = 0;
                    $('#btBilling').click();
                    radioBtn = 0;
                }
                else if (document.getElementById("RadioVisitCancel").style.display == '') {
                    VisitCancel = 1;
                    radioBtn = 1;
                }

                if (VisitCancel == 1 && radioBtn == 1) {

                    if (document.getElementById('txtReason').value == "") {
                        alert('Please Enter the Reason');
                        document.getElementById('txtReason').focus();
                        return false;
                    }
                    else if (document.getElementById('ddlAuthority').value == "-1") {
                        alert('Please Select the Authority');
                        document.getElementById('ddlAuthority').focus();
                        return false;
                    }
                    alert('radioBtn1');
                    radioBtn = 1;
                    $('#btOKVisit_Cancel').click();
                    VisitCancel = 0;
                }
                else if (VisitCancel == 0 && radioBtn == 0) {


                }
                else {
                    HISDialog('Choose Appropriate Radio Options');
                    return false;

                }

            }

            $("#btBilling").click(function () {
                alert('Success');

            });

            $("#btnUpdate").click(function () {
                alert('btnUpdate');

            });


            $("#OkBilling").click(function () {

                alert(param);
                $('#divConfirmation').html('');
                $('#divConfirmation').dialog("close");

            });


            $('#btnReset').click(function () {

                $('#btnRefresh').click();

                $('#first').attr("class", "hover");
                $('#first').attr("Onclick", "bind();");
                $('#grdOPBill > tbody').html('');
                $('#first').html('');

                IdPageValue = 1;
                IdPageCondition = "G";
                IdTotalCount = 0;
                IdNumPrevious = 0;
                IdNumNext = 5;
                IdMaxlimit = 5;
                Pageload = "LOAD";
                IdPager = 0;

                LoadCustomerOpBill();
                GetOpBillDetails();
            });

            $('#ddlCustomer').change(function () {
                GetOpBillDetails();
            });

            $('#ddlBillSerial').change(function () {
                GetOpBillDetails();
            });

            $('#txtBillno').blur(function () {

                if ($.trim($('#txtBillno').val()) != '') {

                    IdBillNoFamily = $('#txtBillno').val()

                    BillNoFamily();
                }

            });

            $('#txtPtno').blur(function () {

                if ($('#txtPtno').val() != '') {

                    IdPtNoFamily = $('#txtPtno').val()
                    PatientNoFamily();
                }

            });

            $('#txtPtname').blur(function () {

                if ($.trim($('#txtPtname').val()) != '') {

                    IdPtNameValueFamily = $('#txtPtname').val();
                    PatientNameValue();
                }

            });

            $('#txtNetamt').blur(function () {

                if ($('#txtNetamt').val() != '' && $('#txtNetamt').val() > 0) {

                    IdNetAmtValueFamily = $('#txtNetamt').val();
                    NetAmtValue();
                }
                else if ($('#txtNetamt').val() < 0) {

                    $('#txtNetamt').val('')
                }

            });

            $("#ddlType").change(function () {

                if ($('#ddlType').val() == '>=' || $('#ddlType').val() == '=' || $('#ddlType').val() == '<=') {

                    FilterIdByNetAmount();
                }

            });

            $('#btnSearch').click(function () {

                FilterIdByNetAmount();

            });


            $('#btnNew').click(function () {

                $('#divdisable').show();
                $('#txtFloorCode,#txtWardCode,#txtBedCode').attr('disabled', 'disabled');

            });

            $('#btnSearchOpen').click(function () {

                $('#divSearchPanel').slideToggle(500);
            });
            $('.btn-resize').click(function () {

                $(this).children().toggleClass('fa-compress fa-expand');
                $('#MainSide,#MyDragPanel,#MyDragPanel1').toggleClass('Resizecontent');

            });
            $('#btnRefresh').click(function () {

                $('#btnLast').click();
                SearchEveClear();

                IpBillttextClear();

                VisitClear();

                ProcLoadShortcutMenuBlur();

                GrpDeliveryObj.ClearList();

                $('#MyDragPanel').slideToggle(500);
                $('#btVisitCancel').click();

            ChkBillType.find('input[value="New"]').trigger('click');

            if ($.trim($('#txEditno').val()) == '0' && $.trim($('#txBillNo').val()) == '') {

                $("#divdisable").hide();
                $("#divBilltype").show();

            }

            if (ChkBillType.find('input[value="New"]').prop('checked', true)) {

                $('#btnMode').val('NEW');
            }

            $("#btSearchBill").css({ 'background-color': '#848484', 'color': '#CCC', "pointer-events": "none" });

            $('#Responsible').val('');
            $('#txtBillDiscount').val('');
           
            });

        });
    </script>

</asp:Content>
<asp:Content ID="Content2" ContentPlaceHolderID="DoctorContentPlaceHolder" runat="server">
    <input type="hidden" id="releaseRC" runat="server" />
    <input type="hidden" id="releaseVSC" runat="server" />
    <asp:UpdatePanel ID="Updatepanel_Master1" runat="server">
        <ContentTemplate>
                    <span id="Span1" runat="server" class="TextLabel" style="cursor: default; margin-left: 20px;">From</span>
                    <input type="text" id="txtFDate" name="txtFDate" placeholder="dd/MM/yyyy" style="width: 70px; margin-left: 5px;"
                       />
                    <span id="Span2" runat="server" class="TextLabel" style="cursor: default; padding-left: 10px;">To</span>
                    <input type="text" id="txtTDate" name="txtTDate" placeholder="dd/MM/yyyy" style="width: 70px; margin-left: 5px;"
                        />
                    <span id="Span3" runat="server" class="TextLabel" style="cursor: default; margin-left: 5px;">Bill#</span>
                    <input type="text" id="txtBillno" name="txtBillno" onkeypress="return NumbersOnly(event)" placeholder="Bill#" style="width: 70px; margin-left: 5px;" maxlength="6"
                         />
                    <span id="Span4" runat="server" class="TextLabel" style="cursor: default; margin-left: 5px; ">Patient ID</span>
                    <input type="text" id="txtPtno" name="txtPtno" placeholder="Patient ID"  style="width: 70px; margin-left: 5px;" maxlength="10"
                        />
                    <span id="Span5" runat="server" class="TextLabel" style="cursor: default; margin-left: 5px; ">Patient Name</span>
                    <input type="text" id="txtPtname" name="txtPtname" placeholder="Patient Name"  style="width: 150px; margin-left: 5px;"
                     /><br />
                    <span id="Span6" runat="server" class="TextLabel" style="cursor: default; margin-left: 10px;">Net Amt</span>
                    <asp:DropDownList ID="ddlType" runat="server">
                        <asp:ListItem Text="<" Value="<"></asp:ListItem>
                        <asp:ListItem Text="<=" Value="<="></asp:ListItem>
                        <asp:ListItem Selected="True" Text="=" Value="="></asp:ListItem>
                        <asp:ListItem Text=">" Value=">"></asp:ListItem>
                        <asp:ListItem Text=">=" Value=">="></asp:ListItem>
                    </asp:DropDownList>
                    <input type="text" id="txtNetamt" name="txtNetamt" placeholder="Amount" onkeypress="return NumbersOnly(event)" style="width:70px; margin-left: 5px;text-align:right"
                    />
                    <span id="Span7" runat="server" class="TextLabel" style="cursor: default; margin-left: 5px; ">Customer</span>
                    <asp:DropDownList ID="ddlCustomer" runat="server" Width="130px">
                    </asp:DropDownList>
                    <span id="Span8" runat="server" class="TextLabel" style="cursor: default; margin-left: 25px;">Bill Serial</span>
                    <asp:DropDownList ID="ddlBillSerial" runat="server" Width="130px">
                    </asp:DropDownList>
        </ContentTemplate>
    </asp:UpdatePanel>
    <asp:UpdatePanel ID="upPrint" runat="server">
        <ContentTemplate>
                <table style="width: 100%; margin-top: 10px; height: 130px">
                    <tr id="trSum" runat="server">
                        <td>Summary Print
                        </td>
                        <td align="center" valign="middle" style="cursor: pointer">
                            <div id="btnSummary" class="mouse-visible divprint ">
                                <img src="../img/print.png" class="ButtonImg" />Print</div>
                        </td>
                    </tr>
                <tr id="trTopup" runat="server">
                        <td>Detailed Print(Topup)
                        </td>
                        <td align="center" valign="middle" style="cursor: pointer">
                            <div id="btnDetailTop" class="mouse-visible divprint">
                                <img src="../img/print.png" class="ButtonImg" />Print</div>
                        </td>
                    </tr>
                    <tr id="trRecipt" runat="server">
                        <td>Receipt Print
                        </td>
                        <td align="center" valign="middle" style="cursor: pointer">
                            <div id="btnReceipt" class="mouse-visible divprint">
                                <img src="../img/print.png" class="ButtonImg" />Print</div>
                        </td>
                    </tr>
                        <tr id="trDue" runat="server">
                            <td>Due Print
                            </td>
                            <td align="center" valign="middle" style="cursor: pointer">
                                <div id="btnDue" class="mouse-visible divprint">
                                    <img src="../img/print.png" class="ButtonImg" />Print
                                </div>
                            </td>
                        </tr>
                </table>
            </ContentTemplate>
    </asp:UpdatePanel>
    </div>
    <div id="divConfirmation" title="Confirmation" style="width: 20%; text-align: center; padding-top: 3%; padding-bottom: 2%; font-size: 12px; font-weight: bold; display: none;">
    </div>
    <%--BillCancel--%>
    <input type="hidden" id="hidBkslno" runat="server" />
    <input type="button" id="btVisitCancel" runat="server" value="button" style="display: none;" />
    <div id="BillCancell" style="width: 100%;">
        <table style="width: 100%;">
            <tr>
                <td width="20%">Reason
                </td>
                <td>
                    <asp:TextBox ID="txtReason" runat="server" Style="width: 85%;" class="Mandatory"></asp:TextBox>
                </td>
            </tr>
            <tr>
                <td width="20%">Authority
                </td>
                <td>
                    <asp:DropDownList ID="ddlAuthority" runat="server" class="chooseCombo Mandatory" Width="88%">
                        <asp:ListItem Text="--Select--"></asp:ListItem>
                    </asp:DropDownList>
                </td>
            </tr>
        </table>
    </div>
    <div id="divErrorMessage" style="">
    </div>
</asp:Content>
