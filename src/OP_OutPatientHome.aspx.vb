Imports System.Data
Imports System.Globalization
Imports Cylaza.Mediware.CAS.Core
Imports Cylaza.Mediware.CAS.Domain
Imports System.Web.Services
Imports System.Text

Partial Class OP_OutPatientHome
    Inherits System.Web.UI.Page
    Dim objGenFun As New GenFunction
    ''' <summary>
    ''' Runs the session check on every request, but fills the three drop-down lists only on the
    ''' first load, so postbacks do not reset what the user picked. Any exception is logged with the
    ''' method name and raw URL and is not shown to the user.
    ''' </summary>
    Protected Sub Page_Load(sender As Object, e As EventArgs) Handles Me.Load
        Try
            objGenFun.CheckSession()
            If IsPostBack = False Then
                Call BindDropDowns()
                ' The UserCode session value is read after CheckSession. If it is Nothing,
                ' ToString throws and the handler below logs the exception.
                Call LoadAuthority(Session("UserCode").ToString)
            End If
        Catch ex As Exception
            Call New GenFunction().AddToLogFile("Method : " & System.Reflection.MethodInfo.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " + System.Web.HttpContext.Current.Request.RawUrl, ex, "", "")
        End Try
    End Sub
    ''' <summary>
    ''' Marks one feedback record as cancelled and not closed, records the user as both canceller
    ''' and user, and hands it to the business layer. Exceptions from CancelFeedBack are not caught
    ''' here. The Boolean True becomes the string "True" for the caller.
    ''' </summary>
    <WebMethod()>
    Public Shared Function CancelFeedBack(spfbSlNo As String, sUserCode As String) As String

        Dim ObjFeedBack As New PFeedBackDto
        Dim ObjPatientFeedBackBLL As New PatientFeedBackBLL
        ObjFeedBack.FeedBackSlNo = spfbSlNo
        ObjFeedBack.ClosedStatus = False
        ObjFeedBack.CancelledStatus = True
        ObjFeedBack.CancelledUser = sUserCode
        ObjFeedBack.UserCode = sUserCode
        ObjPatientFeedBackBLL.CancelFeedBack(ObjFeedBack)
        Return True
    End Function
    ''' <summary>
    ''' Inserts one feedback record per patient. sPtNo, sIpNo and sAdmtDate are star-separated lists
    ''' that are read by the same index. For example, "P1*P2" with "IP7*IP9" inserts two inpatient
    ''' rows, pairing P1 with IP7 and P2 with IP9. For types "I" and "D", the IP and date lists need
    ''' at least as many entries as the patient list.
    ''' </summary>
    <WebMethod()>
    Public Shared Function GenerateFeedBack(sPtNo As String, sIpNo As String, sFormSlNo As String, sEmpNo As String, sType As String, sAdmtDate As String) As String

        ' A single DTO serves every pass of the loop. Each pass overwrites the patient, form,
        ' employee and type fields before InsertFeedBack is called.
        Dim ObjFeedBack As New PFeedBackDto
        Dim ObjPatientFeedBackBLL As New PatientFeedBackBLL
        Dim objGenFun As New GenFunction
        Dim ArrPtNo() As String = sPtNo.Split("*")
        Dim ArrIpNo() As String = sIpNo.Split("*")
        Dim ArrAdmtDate() As String = sAdmtDate.Split("*")
        For i As Integer = 0 To ArrPtNo.Length - 1
            ObjFeedBack.PatientNo = ArrPtNo(i).Trim
            ObjFeedBack.FeedBackFormSlNo = sFormSlNo
            ObjFeedBack.AssignedEmployee = sEmpNo

            ' Types "I" and "D" are both stored as inpatient type "I", with the IP number and
            ' admission date. Any other type is stored as outpatient "O", with an empty IP number
            ' and no admission date assigned.
            If (sType = "I" Or sType = "D") Then
                ObjFeedBack.IPNo = ArrIpNo(i).Trim
                ObjFeedBack.FeedBackType = "I"
                ' The Boolean result of ConvertToDate is not checked here. The date text is
                ' expected in dd/MM/yyyy form.
                objGenFun.ConvertToDate(ArrAdmtDate(i).Trim, ObjFeedBack.AdmissionDate, "dd/MM/yyyy")

            Else
                ObjFeedBack.IPNo = ""
                ObjFeedBack.FeedBackType = "O"
            End If
            ObjPatientFeedBackBLL.InsertFeedBack(ObjFeedBack)
        Next
        Return "success"
    End Function
    ''' <summary>
    ''' Builds chart XML from the dashboard counts for the session's HoCode on one day. The output
    ''' is a graph element with one set element per row. paramData must contain the key "opdate"; if
    ''' the value is empty or not in dd/MM/yyyy form, today is used. When the query returns Nothing
    ''' or no rows, the method returns an empty string.
    ''' </summary>
    <WebMethod()>
    Public Shared Function TodayPendingChart(paramData As Dictionary(Of String, String)) As String

        Dim objOPBillBLL As New OPBillBLL
        Dim dtDashboard As New DataTable
        Dim sbDashboard As New StringBuilder
        Dim objGenFun As New GenFunction
        Dim dteFromDate As DateTime
        Dim dteToDate As DateTime
        ' sToDate is never filled from the request, so the first branch below always runs. The
        ' range therefore starts and ends on the from-date.
        Dim sToDate As String = ""
        If paramData("opdate") = "" Then
            dteFromDate = DateTime.Today
        ElseIf Not objGenFun.ConvertToDate(paramData("opdate"), dteFromDate, "dd/MM/yyyy") Then
            dteFromDate = DateTime.Today
        End If
        If sToDate = "" Then


            dteToDate = dteFromDate

        ElseIf Not objGenFun.ConvertToDate(sToDate, dteToDate, "dd/MM/yyyy") Then
            dteToDate = dteFromDate

        End If


        ' The HoCode session value scopes the dashboard to the current unit. The same date is
        ' passed as both bounds.
        dtDashboard = objOPBillBLL.getDashboard(HttpContext.Current.Session("HoCode"), dteFromDate, dteToDate)
        If Not IsNothing(dtDashboard) Then
            If dtDashboard.Rows.Count > 0 Then

                sbDashboard.Append("<graph  pieSliceDepth='30'>")
                For Each mDashboard As DataRow In dtDashboard.Rows
                    ' In each row, "opdefin" supplies the slice name and tooltip and "opcount"
                    ' supplies the value. showName='0' leaves the name to the tooltip only.
                    sbDashboard.Append("<set name='" + mDashboard("opdefin").ToString.Trim + "'  value='" + mDashboard("opcount").ToString().Trim + "' toolText='" + mDashboard("opdefin").ToString.Trim + "' showName='0' />")
                Next
                sbDashboard.Append("</graph>")
            End If

        End If
        Return sbDashboard.ToString

    End Function
    ''' <summary>
    ''' Uses the same date fallback and the same chart markup as TodayPendingChart, but reads its
    ''' rows from GetPatientList. That query must therefore return the "opdefin" and "opcount"
    ''' columns.
    ''' </summary>
    <WebMethod()>
    Public Shared Function TodayPatientcount(paramData As Dictionary(Of String, String)) As String
        Dim objOPBillBLL As New OPBillBLL
        Dim dtDashboard As New DataTable
        Dim sbDashboard As New StringBuilder
        Dim objGenFun As New GenFunction
        Dim dteFromDate As DateTime
        Dim dteToDate As DateTime
        Dim sToDate As String = ""
        If paramData("opdate") = "" Then
            dteFromDate = DateTime.Today
        ElseIf Not objGenFun.ConvertToDate(paramData("opdate"), dteFromDate, "dd/MM/yyyy") Then
            dteFromDate = DateTime.Today
        End If
        If sToDate = "" Then


            dteToDate = dteFromDate

        ElseIf Not objGenFun.ConvertToDate(sToDate, dteToDate, "dd/MM/yyyy") Then
            dteToDate = dteFromDate

        End If


        dtDashboard = objOPBillBLL.GetPatientList(HttpContext.Current.Session("HoCode"), dteFromDate, dteToDate)
        If Not IsNothing(dtDashboard) Then
            If dtDashboard.Rows.Count > 0 Then

                sbDashboard.Append("<graph  pieSliceDepth='30'>")
                For Each mDashboard As DataRow In dtDashboard.Rows
                    sbDashboard.Append("<set name='" + mDashboard("opdefin").ToString.Trim + "'  value='" + mDashboard("opcount").ToString().Trim + "' toolText='" + mDashboard("opdefin").ToString.Trim + "' showName='0' />")
                Next
                sbDashboard.Append("</graph>")
            End If

        End If
        Return sbDashboard.ToString


    End Function
    ''' <summary>
    ''' Passes the room code and visit code to OpConsultBLL.Releaseroom. The method returns
    ''' "Success" only when the reply matches "Success" exactly, including case. Any other reply, or
    ''' any exception, returns False, which the String return type turns into "False".
    ''' </summary>
    <WebMethod()>
    Public Shared Function Releaseroom(rcode As String, vscode As String) As String

        Try

            Dim objOpCon As New OpConsultBLL
            Dim ret = objOpCon.Releaseroom(rcode, vscode)
            If ret = "Success" Then
                Return "Success"
            Else
                Return False
            End If
        Catch ex As Exception
            Call New GenFunction().AddToLogFile("Method : " & System.Reflection.MethodInfo.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " + System.Web.HttpContext.Current.Request.RawUrl, ex, "", "")
            Return False
        End Try

    End Function
    ''' <summary>
    ''' Looks up the bills tied to the visit given in "vscslno". With two or more bills, it returns
    ''' an HTML table for the user to choose from. With exactly one bill, it returns that bill's
    ''' Opc_Slno and Op_No directly. With none, the dictionary comes back empty and has no "success"
    ''' key. If an exception occurs, the method returns Nothing.
    ''' </summary>
    <WebMethod()>
    Public Shared Function CheckCondolidate(paramData As Dictionary(Of String, String)) As Dictionary(Of String, String)
        Try
            Dim dictCon As New Dictionary(Of String, String)
            Dim objOPBLL As New OPBillBLL
            Dim dt As New DataTable
            Dim sbcontent As New StringBuilder
            dt = objOPBLL.GetConsolidateBillAgVisit(paramData("vscslno"))
            If dt.Rows.Count > 1 Then
                dictCon.Add("success", True)
                ' "count" is always 2 for any number of bills above one, so it means "several".
                ' For example, five bills give a count of "2" and five table rows.
                dictCon.Add("count", 2)
                sbcontent.AppendLine("<table id='tblCon' border='0' cellspacing='0' cellpadding='4' class='CommonTable dataTable' style = 'margin-left: 0px; width:100%;'><thead> ")
                sbcontent.AppendLine("<tr role='row'> <th class='TAL W2'>Sl#</th><th class='TAL'>Bill#</th><th class='TAR W10'>Bill Date</th><th class='TAR W10'>Bill Mode</th>")
                sbcontent.AppendLine("</tr></thead><tbody>")
                For i As Integer = 0 To dt.Rows.Count - 1
                    sbcontent.AppendLine("<tr><td class='TAL W2'>" + (i + 1).ToString() + "</td>")
                    ' Each row carries the visit serial, bill serial and bill number in hidden
                    ' inputs. The same three ids repeat in every row.
                    sbcontent.AppendLine("<td class='TAL W10'>" & dt.Rows(i)("Op_No") & "<input type='hidden' runat-'server' id='hidvscslno' value='" & paramData("vscslno") & "' /><input type='hidden' runat-'server' id='hidopcslno' value='" & dt.Rows(i)("Opc_Slno") & "' /><input type='hidden' runat-'server' id='hidopno' value='" & dt.Rows(i)("Op_No") & "' /></td>")
                    ' Opd_Date is parsed from its string form with CDate under the current
                    ' culture. It is then re-formatted with the invariant culture to
                    ' day/month/year and 12-hour time with AM/PM.
                    sbcontent.AppendLine("<td class='TAL W10'>" + (CDate(dt.Rows(i)("Opd_Date").ToString())).ToString("dd/MM/yyyy hh:mm:ss tt", CultureInfo.InvariantCulture) + "</td>")
                    sbcontent.AppendLine("<td class='TAL W10'>" & dt.Rows(i)("Billtype") & "</td></tr>")
                Next
                sbcontent.AppendLine("</tbody></table>")
                dictCon.Add("content", sbcontent.ToString)

            ElseIf dt.Rows.Count > 0 Then
                dictCon.Add("success", True)
                dictCon.Add("opcslno", dt.Rows(0)("Opc_Slno").ToString())
                dictCon.Add("opno", dt.Rows(0)("Op_No").ToString())
                dictCon.Add("count", 1)
            End If
            Return dictCon

        Catch ex As Exception
            Dim objGenclass As New GenFunction
            Call objGenclass.AddToLogFile("Method : " & System.Reflection.MethodInfo.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " + System.Web.HttpContext.Current.Request.RawUrl, ex, "", "")
            Return Nothing
        End Try


    End Function
    ''' <summary>
    ''' Binds the customer list and the bill serial list, then inserts a "--Select--" item at index
    ''' 0 of each. Insert with a string gives that item "--Select--" as both its text and its value,
    ''' unlike the authority list, which uses "0".
    ''' </summary>
    Sub BindDropDowns()
        Dim dt As New DataTable
        Dim objOPBillBLL As New OPBillBLL
        dt = objOPBillBLL.GetCustomer("")
        ddlCustomer.DataSource = dt
        ddlCustomer.DataTextField = "Cuc_Name"
        ddlCustomer.DataValueField = "Cu_Code"
        ddlCustomer.DataBind()
        ddlCustomer.Items.Insert(0, "--Select--")
        ' Clearing the table does not affect ddlCustomer, because DataBind has already copied its
        ' rows into list items.
        dt.Clear()
        dt = objOPBillBLL.GetBillsl()
        ddlBillSerial.DataSource = dt
        ddlBillSerial.DataTextField = "Blc_Desc"
        ddlBillSerial.DataValueField = "Bl_Code"
        ddlBillSerial.DataBind()
        ddlBillSerial.Items.Insert(0, "--Select--")
    End Sub


    ''' <summary>
    ''' Cancels the visit found through the appointment "bkslno", recording the given "reason". The
    ''' method reads the appointment and receipt, then runs its guards in order: visit check, day
    ''' close, cross consultation, transferred doctor, uncollected OP bills and existing
    ''' transactions. Only when all of them pass does it delete the visit with an audit entry. Every
    ''' outcome returns "success" and "msg" keys, with "True" or "False" as strings.
    ''' </summary>
    <WebMethod()>
    Public Shared Function CancelVisit(paramData As Dictionary(Of String, String)) As Dictionary(Of String, String)
        Dim objGenClass As New GenFunction
        ' CheckSession runs outside the Try, so anything it throws is not caught by the handler
        ' below.
        objGenClass.CheckSession()
        Try
            Dim dict As New Dictionary(Of String, String)
            Dim lstOfDTO As New List(Of ReceiptDTO)
            Dim objRD As New ReceiptDTO
            Dim objAppLog As New ApplogDto
            Dim objBLL As New RegistrationBLL
            Dim dtAppvRpSlno As New DataTable
            ' CInt throws when "bkslno" is not numeric. That exception ends up in the Catch and
            ' returns the generic failure reply.
            dtAppvRpSlno = objBLL.GetAppointmentDetails(CInt(paramData("bkslno")))
            Dim vsc_slnouniq As String
            ' When no appointment row exists, the serials stay unset, and the receipt lookup and
            ' the checks below run without them. IIf turns DBNull columns into empty strings.
            If dtAppvRpSlno.Rows.Count > 0 Then
                objRD.Do_Code = IIf(IsDBNull(dtAppvRpSlno.Rows(0)("Do_Code")), "", dtAppvRpSlno.Rows(0)("Do_Code"))
                objRD.Vsc_SlNo = IIf(IsDBNull(dtAppvRpSlno.Rows(0)("Vsc_Slno")), "", dtAppvRpSlno.Rows(0)("Vsc_Slno"))
                vsc_slnouniq = IIf(IsDBNull(dtAppvRpSlno.Rows(0)("Vsc_Slnouniq")), "", dtAppvRpSlno.Rows(0)("Vsc_Slnouniq"))
                objRD.Rpc_SlNo = IIf(IsDBNull(dtAppvRpSlno.Rows(0)("Rpc_Slno")), "", dtAppvRpSlno.Rows(0)("Rpc_Slno"))
            End If
            objRD.Rpc_CanRemark = paramData("reason")
            objRD.Rpc_userRemark = HttpContext.Current.Session("UserCode")
            objRD.Rpc_Ent = "V"
            Dim dtReceipt As New DataTable
            dtReceipt = New RegistrationBLL().OPReceiptMastDetail(objRD.Rpc_SlNo, objRD.Vsc_SlNo)
            Dim vs_no As String
            Dim tot_amt As Double
            ' Only the first receipt row supplies the patient, date, visit number and net total.
            ' Its doctor code replaces the one taken from the appointment. Rpd_Date is set only
            ' when that column is non-empty.
            If dtReceipt.Rows.Count > 0 Then
                objRD.Pt_No = dtReceipt.Rows(0)("Pt_No")
                If Not dtReceipt.Rows(0)("Rpd_Date").ToString = "" Then
                    objRD.Rpd_Date = dtReceipt.Rows(0)("Rpd_Date")
                End If
                objRD.Do_Code = dtReceipt.Rows(0)("Do_Code")
                vs_no = dtReceipt.Rows(0)("Vs_No")
                tot_amt = dtReceipt.Rows(0)("totnetamount")
            End If
            ' Any reply other than exactly "success" is returned to the caller as the message.
            Dim Result As String = objBLL.CheckForVisit(objRD.Vsc_SlNo, objRD.Rpc_SlNo, "D")
            If Result <> "success" Then
                dict.Add("success", "False")
                dict.Add("msg", Result)
                Return dict
            Else
                ' Result is a String compared with a number, so this reply must be numeric text.
                ' Any positive count means the day is already closed.
                Result = objBLL.GetOPDayCloseStatus(objRD.Rpc_SlNo, HttpContext.Current.Session("UserCode"), objRD.Rpd_Date)
                If Result > 0 Then
                    dict.Add("success", "False")
                    dict.Add("msg", "Cancellation not possible Day Close is done")
                    Return dict
                Else

                    ' Only the reply "N" lets cancellation continue. This check and the
                    ' transferred-doctor check return the same generic message.
                    Result = objBLL.GetCrossConsultation(objRD.Vsc_SlNo)
                    If Result <> "N" Then
                        dict.Add("success", "False")
                        dict.Add("msg", "Visit cannot cancel.")
                        Return dict
                    Else
                        Result = objBLL.GetTransDoctorDetails(objRD.Vsc_SlNo)
                        If Result <> "N" Then
                            dict.Add("success", "False")
                            dict.Add("msg", "Visit cannot cancel.")
                            Return dict
                        Else
                            ' Builds one ReceiptDTO per receipt row, carrying only Rpc_Code. This
                            ' list tells DeletePatientDetails which receipts to remove.
                            lstOfDTO.Clear()
                            For i As Integer = 0 To dtReceipt.Rows.Count - 1
                                Dim objRm As New ReceiptDTO
                                objRm.Rpc_Code = IIf(IsDBNull(dtReceipt.Rows(i)("Rpc_Code")), "", dtReceipt.Rows(i)("Rpc_Code"))
                                lstOfDTO.Add(objRm)
                            Next
                            Dim dtOpBill As New DataTable
                            ' Any bill returned for the unique visit serial and doctor blocks
                            ' cancellation. The message text is read from a column whose name
                            ' includes the single quotes.
                            dtOpBill = New OPVisitCloseBLL().GetOPBills(vsc_slnouniq, objRD.Do_Code, "")
                            If dtOpBill.Rows.Count > 0 Then
                                dict.Add("success", "False")
                                dict.Add("msg", "Cannot cancel the visit," + dtOpBill.Rows(0)("'opbills'").ToString + " not yet collected")
                                Return dict
                            End If
                            Dim transact_res As String = objBLL.GetVisitDetailsForDeletion(objRD.Vsc_SlNo, objRD.Pt_No, objRD.Do_Code)
                            ' A reply of "0" means transactions exist against the visit. Any other
                            ' value lets deletion proceed.
                            If transact_res = "0" Then
                                dict.Add("success", "False")
                                dict.Add("msg", "Cannot cancel visit. Transaction exists against this visit")
                                Return dict
                            Else
                                ' The audit entry's before and after amounts both come from the
                                ' first receipt row's totnetamount. For example, a total of 500
                                ' gives "Net  500" in both. Reading row zero here throws when
                                ' there are no receipts, which ends in the Catch.
                                objAppLog.APC_DOCNO = vs_no
                                objAppLog.APD_DOCDATE = objRD.Rpd_Date
                                objAppLog.APC_BEFORE = "Net  " & tot_amt
                                objAppLog.APC_ACTION = "C"
                                objAppLog.APC_AFTER = "Net  " & dtReceipt.Rows(0)("totnetamount")
                                objAppLog.PT_NO = objRD.Pt_No
                                objAppLog.US_CODE = HttpContext.Current.Session("UserCode")
                                objAppLog.APC_REASON = paramData("reason")
                                objAppLog.CREATED_US_CODE = HttpContext.Current.Session("UserCode")
                                objAppLog.apc_mhcode = HttpContext.Current.Session("HoCode")
                                objAppLog.APC_MACHINE = objGenClass.GetClientIPAddress()
                                ' Environment.UserName is the account that the web server process
                                ' runs under, not the browser user.
                                objAppLog.APC_OSUSER = Environment.UserName
                                objAppLog.APC_MODULEFROM = "WEBMODULE"
                                ' DeletePatientDetails receives the receipt list, the visit DTO
                                ' and the audit entry together. Its Boolean result decides between
                                ' the success and failure replies.
                                Dim returnVal As Boolean = objBLL.DeletePatientDetails(lstOfDTO, objRD, objAppLog)
                                If returnVal = True Then
                                    dict.Add("success", "True")
                                    dict.Add("msg", "Visit cancelled successfully.")
                                    Return dict

                                Else
                                    dict.Add("success", "False")
                                    dict.Add("msg", "Cannot cancel visit.")
                                    Return dict

                                End If
                            End If
                        End If
                    End If
                End If
            End If

        Catch ex As Exception
            Call objGenClass.AddToLogFile("Method : " & System.Reflection.MethodInfo.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " + System.Web.HttpContext.Current.Request.RawUrl, ex, "", "")
            ' Exceptions return the same two keys as the guard failures, so callers always find
            ' "success" and "msg".
            Return New Dictionary(Of String, String) From {{"success", "False"}, {"msg", "Cannot cancel visit."}}
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Binds the discount authorities available to the given user code and adds a "--Select--" item
    ''' at the top with value "0". Failures are logged, and the list is left as far as binding got.
    ''' </summary>
    Private Sub LoadAuthority(usercode As String)
        Dim objGenFun As New GenFunction
        Try
            Dim objOPAdvBLL As New OPAdvanceBLL
            Dim dt As New DataTable
            dt = objOPAdvBLL.GetDiscountAuthority(usercode)
            ddlAuthority.DataSource = dt
            ddlAuthority.DataTextField = "DAC_DESC"
            ddlAuthority.DataValueField = "DA_CODE"
            ddlAuthority.DataBind()
            ddlAuthority.Items.Insert(0, New ListItem("--Select--", "0"))

        Catch ex As Exception
            Call objGenFun.AddToLogFile("Method : " & System.Reflection.MethodInfo.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " + System.Web.HttpContext.Current.Request.RawUrl, ex, "", "")
        End Try
    End Sub

    ''' <summary>
    ''' Users named DSOFT or SUPERVISOR, compared after trimming and upper-casing, always get "Y".
    ''' Every other user gets "Y" only if their OP menu data includes the
    ''' ALLOW_CONSOLIDATE_BILL_VIEW entry, and "N" otherwise. When the menu query returns no rows,
    ''' the dictionary comes back without the key. If UserName is missing from the session, the call
    ''' throws, and the method logs the error without the exception object and returns Nothing.
    ''' </summary>
    <WebMethod()>
    Public Shared Function GetUserRight_BillSearch(paramData As Dictionary(Of String, String)) As Dictionary(Of String, String)
        Dim dict As New Dictionary(Of String, String)
        Dim objGenClass As New GenFunction
        Try
            Dim dt As New DataTable
            Dim objMenu As New MenuBLL
            If HttpContext.Current.Session("UserName").ToUpper.Trim = "DSOFT" Or HttpContext.Current.Session("UserName").ToUpper.Trim = "SUPERVISOR" Then
                dict.Add("allow_bill_view", "Y")
            Else
                dt = objMenu.GetUserMenuData(HttpContext.Current.Session("HoCode"), HttpContext.Current.Session("UserCode"), HttpContext.Current.Session("UserName"), "OP", "S", "")
                If dt.Rows.Count > 0 Then
                    ' DataTable.Select filters on CMENU_UNIQUEID, and Count tallies the matches.
                    ' Any match at all grants the right.
                    Dim allowApplicable As Integer = dt.Select("[CMENU_UNIQUEID]='ALLOW_CONSOLIDATE_BILL_VIEW'").Count()
                    If allowApplicable > 0 Then
                        dict.Add("allow_bill_view", "Y")
                    Else
                        dict.Add("allow_bill_view", "N")
                    End If
                End If

            End If

            Return dict
        Catch ex As Exception
            Call objGenClass.AddToLogFile("Method Name : " + System.Reflection.MethodInfo.GetCurrentMethod().Name + ", Exception Name: " + ex.Message + " Exception Source : " + ex.Source + "", Nothing, "", "")
            Return Nothing
        End Try

    End Function

End Class
