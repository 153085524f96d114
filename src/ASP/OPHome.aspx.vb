' Builds and renders the outpatient home page: a search filter panel, a panel of print actions,
' and hidden inputs with a reason-and-authority form, all placed into two content placeholders of
' the OPHome master page. FrameworkInitialize first points the page at its shared string resource
' and then calls BuildControlTree, which registers two content templates. The
' DoctorContentPlaceHolder template assembles its controls through the Build* functions, and each
' of these also stores its control in a page field. The MasterHead template creates no child
' controls; RenderHeadContent writes script straight to the output at render time, mixing resource
' slices with session values, today's date and the client IDs of the three filter drop-downs.
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.HtmlControls
Imports System.Web.UI.WebControls

Namespace ASP
    ''' <summary>
    ''' Page class over OP_OutPatientHome. IRequiresSessionState gives the request read-write
    ''' session access, which the head script needs because it reads several Session keys while
    ''' rendering.
    ''' </summary>
    Public Class op_ophome_aspx
        Inherits Global.OP_OutPatientHome
        Implements System.Web.SessionState.IRequiresSessionState

        ''' <summary>
        ''' Shared by every instance of the page. The first constructor call fills these fields, and
        ''' later instances reuse them, so the string resource and the dependency list are read only
        ''' once per application domain.
        ''' </summary>
        Private Shared pageInitialized As Boolean
        ''' <summary>
        ''' Every offset passed to WriteUTF8ResourceString and CreateResourceBasedLiteralControl
        ''' indexes into this resource, after FrameworkInitialize has set it as the page's string
        ''' resource pointer.
        ''' </summary>
        Private Shared pageStringResource As Object
        Private Shared pageFileDependencies As Object

        ''' <summary>
        ''' Sets the app-relative path on each instance. The pageInitialized guard limits the
        ''' one-time setup to the first instance; every later constructor skips straight past it.
        ''' </summary>
        <DebuggerNonUserCode()>
        Public Sub New()
            Me.AppRelativeVirtualPath = "~/OP/OPHome.aspx"
            If Not pageInitialized Then
                pageStringResource = Me.ReadStringResource()
                ' An upper bound of 7 gives eight slots, indices 0 to 7, one for each file the
                ' page is built from: the page, its master and two user controls, each with its
                ' code file.
                Dim dependencies(7) As String
                dependencies(0) = "~/OP/OPHome.aspx"
                dependencies(1) = "~/OP/OPHome.master"
                dependencies(2) = "~/OP/OPHome.master.vb"
                dependencies(3) = "~/UIComponents/Alerts.ascx"
                dependencies(4) = "~/UIComponents/Alerts.ascx.vb"
                dependencies(5) = "~/UIComponents/ToolBar.ascx"
                dependencies(6) = "~/UIComponents/ToolBar.ascx.vb"
                dependencies(7) = "~/OP/OPHome.aspx.vb"
                ' The wrapped list is kept in a shared field and later handed to
                ' AddWrappedFileDependencies in FrameworkInitialize, so each request registers the
                ' same eight files.
                pageFileDependencies = GetWrappedFileDependencies(dependencies)
                pageInitialized = True
            End If
        End Sub

        ''' <summary>
        ''' Returning False turns off automatic wiring of handlers by name, so a method such as
        ''' Page_Load runs only if it is attached explicitly, for example with Handles.
        ''' </summary>
        Protected Overrides ReadOnly Property SupportAutoEvents As Boolean
            Get
                Return False
            End Get
        End Property

        ''' <summary>
        ''' The head content is drawn by a render delegate instead of child controls. Its values
        ''' (session data, today's date, client IDs) are therefore read at render time, not when the
        ''' template is built.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Sub BuildHeadContent(ByVal container As Control)
            container.SetRenderMethodDelegate(New RenderMethod(AddressOf RenderHeadContent))
        End Sub

        ''' <summary>
        ''' Static text is written as slices of the resource, which is ASP/OPHome.aspx itself. Each
        ''' slice is the literal text between two of its expressions: 220+19, 293+304, 624+753, and
        ''' so on up to 8929+9120. Changing the markup moves the offset of every slice after it,
        ''' including the literal controls further down.
        ''' </summary>
        Private Sub RenderHeadContent(ByVal writer As HtmlTextWriter, ByVal parameterContainer As Control)
            Me.WriteUTF8ResourceString(writer, 220, 19, True)
            ' Request("App") goes into the src attribute of the script tag, so it is
            ' attribute-encoded here. It supplies the path prefix for Scripts/OP/ophome.js: only a
            ' path of this site is taken (no scheme, host or leading //), anything else is dropped.
            Dim sApp As String = Request("App")
            If sApp IsNot Nothing AndAlso Not RegularExpressions.Regex.IsMatch(sApp, "^(?!//)[\w./~-]*$") Then sApp = ""
            writer.Write(HttpUtility.HtmlAttributeEncode(sApp))
            Me.WriteUTF8ResourceString(writer, 293, 304, True)
            ' Session("OpCounter") is written between two resource slices. A key that is absent
            ' from the session writes nothing, so the script receives empty text at that spot.
            writer.Write(Session("OpCounter"))
            Me.WriteUTF8ResourceString(writer, 624, 753, True)
            ' For today's date of 5 March 2024 this gives "05 Mar 2024". The month abbreviation
            ' comes from the current culture, which InitializeCulture sets while the control tree
            ' is built.
            writer.Write(DateTime.Today.ToString("dd MMM yyyy"))
            writer.Write("');" & vbCrLf & vbCrLf & "            $('#txtSelectedDate').val('")
            ' The same date in numeric form gives "05/03/2024" and fills txtSelectedDate. In a
            ' .NET custom format the "/" is the culture's date separator, so a culture that uses
            ' "-" would produce "05-03-2024".
            writer.Write(DateTime.Today.ToString("dd/MM/yyyy"))
            Me.WriteUTF8ResourceString(writer, 1510, 58, True)
            ' ClientID includes the prefixes of the naming containers the drop-down sits in, so
            ' the script has to use it rather than the bare ID "ddlCustomer". These fields are
            ' filled by BuildDoctorContent, which runs before the page renders. Each
            ' "option:eq(0)" line selects the first option of its list.
            writer.Write(ddlCustomer.ClientID)
            writer.Write(" option:eq(0)').prop(""selected"", true);" & vbCrLf & "                $('#")
            writer.Write(ddlBillSerial.ClientID)
            writer.Write(" option:eq(0)').prop(""selected"", true);" & vbCrLf & "                $('#")
            writer.Write(ddlType.ClientID)
            Me.WriteUTF8ResourceString(writer, 1767, 1960, True)
            writer.Write(ddlCustomer.ClientID)
            writer.Write(" option:eq(0)').prop(""selected"", true);" & vbCrLf & "                $('#")
            writer.Write(ddlBillSerial.ClientID)
            writer.Write(" option:eq(0)').prop(""selected"", true);" & vbCrLf & "                $('#")
            writer.Write(ddlType.ClientID)
            Me.WriteUTF8ResourceString(writer, 3926, 474, True)
            ' The HoCode, UserCode and UserName group is written twice, once after each of two
            ' resource slices, so both script blocks receive the same session values for the
            ' current user.
            writer.Write(Session("HoCode"))
            writer.Write("';" & vbCrLf & "                var usCode = '")
            writer.Write(Session("UserCode"))
            writer.Write("';" & vbCrLf & "                var usname = '")
            writer.Write(Session("UserName"))
            Me.WriteUTF8ResourceString(writer, 4542, 233, True)
            writer.Write(Session("HoCode"))
            writer.Write("';" & vbCrLf & "                var usCode = '")
            writer.Write(Session("UserCode"))
            writer.Write("';" & vbCrLf & "                var usname = '")
            writer.Write(Session("UserName"))
            ' This slice is 311 characters long, ending at 5228. It opens the Search Options click
            ' handler.
            Me.WriteUTF8ResourceString(writer, 4917, 311, True)
            ' These three lines build the search handler's reads of the selected values of
            ' ddlType, ddlCustomer and ddlBillSerial, again addressed through their client IDs.
            writer.Write(ddlType.ClientID)
            writer.Write(" option:selected"").val();" & vbCrLf & "                var ddlCustomer = $(""#")
            writer.Write(ddlCustomer.ClientID)
            writer.Write(" option:selected"").val();" & vbCrLf & "                var ddlBillSerial = $(""#")
            writer.Write(ddlBillSerial.ClientID)
            Me.WriteUTF8ResourceString(writer, 5437, 3391, True)
            ' HoCode and UserCode are written inside the paramData assignments, between the slice
            ' ending at 8828 and the final slice.
            writer.Write(Session("HoCode"))
            writer.Write("';" & vbCrLf & "                            paramData.uscode = '")
            writer.Write(Session("UserCode"))
            ' The final slice runs from 8929 to 18049. Nothing further is written into the head
            ' after it.
            Me.WriteUTF8ResourceString(writer, 8929, 9120, True)
        End Sub

        ''' <summary>
        ''' Each Build* function follows the same order: create the control, store it in its page
        ''' field, set TemplateControl to this page, then set the ID and the attributes. Setting
        ''' TemplateControl makes relative paths and resources resolve against this page. The stored
        ''' field is how the head script and other page code reach the control.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function BuildReleaseRC() As HtmlInputHidden
            Dim hidden As HtmlInputHidden = New HtmlInputHidden()
            releaseRC = hidden
            hidden.TemplateControl = Me
            DirectCast(hidden, IAttributeAccessor).SetAttribute("type", "hidden")
            hidden.ID = "releaseRC"
            Return hidden
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildReleaseVSC() As HtmlInputHidden
            Dim hidden As HtmlInputHidden = New HtmlInputHidden()
            releaseVSC = hidden
            hidden.TemplateControl = Me
            DirectCast(hidden, IAttributeAccessor).SetAttribute("type", "hidden")
            hidden.ID = "releaseVSC"
            Return hidden
        End Function

        ''' <summary>
        ''' Builds a label span with the TextLabel class and an inline style. Its text is added as a
        ''' parsed literal child, so it renders as the span's inner text. Span2 through Span8 repeat
        ''' this pattern with different text and margins.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function BuildSpan1() As HtmlGenericControl
            Dim span As HtmlGenericControl = New HtmlGenericControl("span")
            Span1 = span
            span.TemplateControl = Me
            span.ID = "Span1"
            DirectCast(span, IAttributeAccessor).SetAttribute("class", "TextLabel")
            DirectCast(span, IAttributeAccessor).SetAttribute("style", "cursor: default; margin-left: 20px;")
            Dim parser As IParserAccessor = span
            parser.AddParsedSubObject(New LiteralControl("From"))
            Return span
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildSpan2() As HtmlGenericControl
            Dim span As HtmlGenericControl = New HtmlGenericControl("span")
            Span2 = span
            span.TemplateControl = Me
            span.ID = "Span2"
            DirectCast(span, IAttributeAccessor).SetAttribute("class", "TextLabel")
            DirectCast(span, IAttributeAccessor).SetAttribute("style", "cursor: default; padding-left: 10px;")
            Dim parser As IParserAccessor = span
            parser.AddParsedSubObject(New LiteralControl("To"))
            Return span
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildSpan3() As HtmlGenericControl
            Dim span As HtmlGenericControl = New HtmlGenericControl("span")
            Span3 = span
            span.TemplateControl = Me
            span.ID = "Span3"
            DirectCast(span, IAttributeAccessor).SetAttribute("class", "TextLabel")
            DirectCast(span, IAttributeAccessor).SetAttribute("style", "cursor: default; margin-left: 5px;")
            Dim parser As IParserAccessor = span
            parser.AddParsedSubObject(New LiteralControl("Bill#"))
            Return span
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildSpan4() As HtmlGenericControl
            Dim span As HtmlGenericControl = New HtmlGenericControl("span")
            Span4 = span
            span.TemplateControl = Me
            span.ID = "Span4"
            DirectCast(span, IAttributeAccessor).SetAttribute("class", "TextLabel")
            DirectCast(span, IAttributeAccessor).SetAttribute("style", "cursor: default; margin-left: 5px; ")
            Dim parser As IParserAccessor = span
            parser.AddParsedSubObject(New LiteralControl("Patient ID"))
            Return span
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildSpan5() As HtmlGenericControl
            Dim span As HtmlGenericControl = New HtmlGenericControl("span")
            Span5 = span
            span.TemplateControl = Me
            span.ID = "Span5"
            DirectCast(span, IAttributeAccessor).SetAttribute("class", "TextLabel")
            DirectCast(span, IAttributeAccessor).SetAttribute("style", "cursor: default; margin-left: 5px; ")
            Dim parser As IParserAccessor = span
            parser.AddParsedSubObject(New LiteralControl("Patient Name"))
            Return span
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildSpan6() As HtmlGenericControl
            Dim span As HtmlGenericControl = New HtmlGenericControl("span")
            Span6 = span
            span.TemplateControl = Me
            span.ID = "Span6"
            DirectCast(span, IAttributeAccessor).SetAttribute("class", "TextLabel")
            DirectCast(span, IAttributeAccessor).SetAttribute("style", "cursor: default; margin-left: 10px;")
            Dim parser As IParserAccessor = span
            parser.AddParsedSubObject(New LiteralControl("Net Amt"))
            Return span
        End Function

        ''' <summary>
        ''' Text and Value are the same, so the value posted back for ddlType is the operator symbol
        ''' itself, for example "&lt;".
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function BuildTypeLessItem() As ListItem
            Dim item As ListItem = New ListItem()
            item.Text = "<"
            item.Value = "<"
            Return item
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildTypeLessOrEqualItem() As ListItem
            Dim item As ListItem = New ListItem()
            item.Text = "<="
            item.Value = "<="
            Return item
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildTypeEqualItem() As ListItem
            ' "=" is the only item marked Selected, so a fresh page shows "=". It is the third
            ' item added, at index 2.
            Dim item As ListItem = New ListItem()
            item.Text = "="
            item.Value = "="
            item.Selected = True
            Return item
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildTypeGreaterItem() As ListItem
            Dim item As ListItem = New ListItem()
            item.Text = ">"
            item.Value = ">"
            Return item
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildTypeGreaterOrEqualItem() As ListItem
            Dim item As ListItem = New ListItem()
            item.Text = ">="
            item.Value = ">="
            Return item
        End Function

        ''' <summary>
        ''' The order of the Add calls fixes the option indexes: "&lt;" is 0, "&lt;=" is 1, "=" is
        ''' 2, "&gt;" is 3 and "&gt;=" is 4. Client script that picks an option by position depends
        ''' on this order.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Sub BuildTypeItems(ByVal collection As ListItemCollection)
            collection.Add(BuildTypeLessItem())
            collection.Add(BuildTypeLessOrEqualItem())
            collection.Add(BuildTypeEqualItem())
            collection.Add(BuildTypeGreaterItem())
            collection.Add(BuildTypeGreaterOrEqualItem())
        End Sub

        ''' <summary>
        ''' ApplyStyleSheetSkin applies the page's stylesheet-theme skin before the other properties
        ''' are set, so any property set afterwards here overrides the theme value.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function BuildDdlType() As DropDownList
            Dim list As DropDownList = New DropDownList()
            ddlType = list
            list.TemplateControl = Me
            list.ApplyStyleSheetSkin(Me)
            list.ID = "ddlType"
            BuildTypeItems(list.Items)
            Return list
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildSpan7() As HtmlGenericControl
            Dim span As HtmlGenericControl = New HtmlGenericControl("span")
            Span7 = span
            span.TemplateControl = Me
            span.ID = "Span7"
            DirectCast(span, IAttributeAccessor).SetAttribute("class", "TextLabel")
            DirectCast(span, IAttributeAccessor).SetAttribute("style", "cursor: default; margin-left: 5px; ")
            Dim parser As IParserAccessor = span
            parser.AddParsedSubObject(New LiteralControl("Customer"))
            Return span
        End Function

        ''' <summary>
        ''' ddlCustomer is built with no items. Until items are added, the head script's
        ''' "option:eq(0)" selector for it matches nothing.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function BuildDdlCustomer() As DropDownList
            Dim list As DropDownList = New DropDownList()
            ddlCustomer = list
            list.TemplateControl = Me
            list.ApplyStyleSheetSkin(Me)
            list.ID = "ddlCustomer"
            list.Width = New Unit(130.0, UnitType.Pixel)
            Return list
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildSpan8() As HtmlGenericControl
            Dim span As HtmlGenericControl = New HtmlGenericControl("span")
            Span8 = span
            span.TemplateControl = Me
            span.ID = "Span8"
            DirectCast(span, IAttributeAccessor).SetAttribute("class", "TextLabel")
            DirectCast(span, IAttributeAccessor).SetAttribute("style", "cursor: default; margin-left: 25px;")
            Dim parser As IParserAccessor = span
            parser.AddParsedSubObject(New LiteralControl("Bill Serial"))
            Return span
        End Function

        ''' <summary>
        ''' Built the same way as ddlCustomer: the same 130-pixel width and no items of its own.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function BuildDdlBillSerial() As DropDownList
            Dim list As DropDownList = New DropDownList()
            ddlBillSerial = list
            list.TemplateControl = Me
            list.ApplyStyleSheetSkin(Me)
            list.ID = "ddlBillSerial"
            list.Width = New Unit(130.0, UnitType.Pixel)
            Return list
        End Function

        ''' <summary>
        ''' Fills the filter UpdatePanel. The order of the AddParsedSubObject calls is the render
        ''' order. The date, bill, patient and amount boxes are plain HTML inside literal text, not
        ''' server controls, so the server can reach their values only through the posted form by
        ''' name; client script reaches them by their fixed ids.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Sub BuildMasterPanelTemplate(ByVal container As Control)
            Dim parser As IParserAccessor = container
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                    "))
            parser.AddParsedSubObject(BuildSpan1())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                    <input type=""text"" id=""txtFDate"" name=""txtFDate"" placeholder=""dd/MM/yyyy"" style=""width: 70px; margin-left: 5px;""" & vbCrLf & "                       />" & vbCrLf & "                    "))
            parser.AddParsedSubObject(BuildSpan2())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                    <input type=""text"" id=""txtTDate"" name=""txtTDate"" placeholder=""dd/MM/yyyy"" style=""width: 70px; margin-left: 5px;""" & vbCrLf & "                        />" & vbCrLf & "                    "))
            parser.AddParsedSubObject(BuildSpan3())
            ' The bill number box accepts at most 6 characters, and its keypress goes through
            ' NumbersOnly. The patient ID box below accepts at most 10.
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                    <input type=""text"" id=""txtBillno"" name=""txtBillno"" onkeypress=""return NumbersOnly(event)"" placeholder=""Bill#"" style=""width: 70px; margin-left: 5px;"" maxlength=""6""" & vbCrLf & "                         />" & vbCrLf & "                    "))
            parser.AddParsedSubObject(BuildSpan4())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                    <input type=""text"" id=""txtPtno"" name=""txtPtno"" placeholder=""Patient ID""  style=""width: 70px; margin-left: 5px;"" maxlength=""10""" & vbCrLf & "                        />" & vbCrLf & "                    "))
            parser.AddParsedSubObject(BuildSpan5())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                    <input type=""text"" id=""txtPtname"" name=""txtPtname"" placeholder=""Patient Name""  style=""width: 150px; margin-left: 5px;""" & vbCrLf & "                     /><br />" & vbCrLf & "                    "))
            parser.AddParsedSubObject(BuildSpan6())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                    "))
            parser.AddParsedSubObject(BuildDdlType())
            ' The amount box sits right after ddlType, so the chosen operator and the typed amount
            ' read as one condition, for example ">=" and 500.
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                    <input type=""text"" id=""txtNetamt"" name=""txtNetamt"" placeholder=""Amount"" onkeypress=""return NumbersOnly(event)"" style=""width:70px; margin-left: 5px;text-align:right""" & vbCrLf & "                    />" & vbCrLf & "                    "))
            parser.AddParsedSubObject(BuildSpan7())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                    "))
            parser.AddParsedSubObject(BuildDdlCustomer())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                    "))
            parser.AddParsedSubObject(BuildSpan8())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                    "))
            parser.AddParsedSubObject(BuildDdlBillSerial())
            ' This slice is 9 characters, from 21219 to 21228. It closes the filter panel
            ' markup.
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(21219, 9, True))
        End Sub

        ''' <summary>
        ''' The panel's ContentTemplate is a template builder around BuildMasterPanelTemplate. The
        ''' panel runs that method to fill its content container, so the filter controls end up
        ''' inside the UpdatePanel.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function BuildUpdatepanel_Master1() As UpdatePanel
            Dim panel As UpdatePanel = New UpdatePanel()
            Updatepanel_Master1 = panel
            panel.TemplateControl = Me
            panel.ContentTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf BuildMasterPanelTemplate))
            panel.ID = "Updatepanel_Master1"
            Return panel
        End Function

        ''' <summary>
        ''' A plain label cell. It has no ID and is not stored in a field, so page code reaches it
        ''' only through the row's Cells.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function BuildSumLabelCell() As HtmlTableCell
            Dim cell As HtmlTableCell = New HtmlTableCell("td")
            Dim parser As IParserAccessor = cell
            parser.AddParsedSubObject(New LiteralControl("Summary Print" & vbCrLf & "                        "))
            Return cell
        End Function

        ''' <summary>
        ''' The div id btnSummary is a fixed client-side hook, written as literal markup rather than
        ''' as a server control. The Topup, Receipt and Due cells follow the same pattern with their
        ''' own div ids.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function BuildSumPrintCell() As HtmlTableCell
            Dim cell As HtmlTableCell = New HtmlTableCell("td")
            cell.Align = "center"
            cell.VAlign = "middle"
            DirectCast(cell, IAttributeAccessor).SetAttribute("style", "cursor: pointer")
            Dim parser As IParserAccessor = cell
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                            <div id=""btnSummary"" class=""mouse-visible divprint "">" & vbCrLf & "                                <img src=""../img/print.png"" class=""ButtonImg"" />Print</div>" & vbCrLf & "                        "))
            Return cell
        End Function

        <DebuggerNonUserCode()>
        Private Sub BuildSumCells(ByVal cells As HtmlTableCellCollection)
            cells.Add(BuildSumLabelCell())
            cells.Add(BuildSumPrintCell())
        End Sub

        ''' <summary>
        ''' Each print row is a server control with an ID and a page field, so page code can change
        ''' the row, for example its Visible property, while its cells stay plain children. trTopup,
        ''' trRecipt and trDue are built the same way.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function BuildTrSum() As HtmlTableRow
            Dim row As HtmlTableRow = New HtmlTableRow()
            trSum = row
            row.TemplateControl = Me
            row.ID = "trSum"
            BuildSumCells(row.Cells)
            Return row
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildTopupLabelCell() As HtmlTableCell
            Dim cell As HtmlTableCell = New HtmlTableCell("td")
            Dim parser As IParserAccessor = cell
            parser.AddParsedSubObject(New LiteralControl("Detailed Print(Topup)" & vbCrLf & "                        "))
            Return cell
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildTopupPrintCell() As HtmlTableCell
            Dim cell As HtmlTableCell = New HtmlTableCell("td")
            cell.Align = "center"
            cell.VAlign = "middle"
            DirectCast(cell, IAttributeAccessor).SetAttribute("style", "cursor: pointer")
            Dim parser As IParserAccessor = cell
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                            <div id=""btnDetailTop"" class=""mouse-visible divprint"">" & vbCrLf & "                                <img src=""../img/print.png"" class=""ButtonImg"" />Print</div>" & vbCrLf & "                        "))
            Return cell
        End Function

        <DebuggerNonUserCode()>
        Private Sub BuildTopupCells(ByVal cells As HtmlTableCellCollection)
            cells.Add(BuildTopupLabelCell())
            cells.Add(BuildTopupPrintCell())
        End Sub

        <DebuggerNonUserCode()>
        Private Function BuildTrTopup() As HtmlTableRow
            Dim row As HtmlTableRow = New HtmlTableRow()
            trTopup = row
            row.TemplateControl = Me
            row.ID = "trTopup"
            BuildTopupCells(row.Cells)
            Return row
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildReciptLabelCell() As HtmlTableCell
            Dim cell As HtmlTableCell = New HtmlTableCell("td")
            Dim parser As IParserAccessor = cell
            parser.AddParsedSubObject(New LiteralControl("Receipt Print" & vbCrLf & "                        "))
            Return cell
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildReciptPrintCell() As HtmlTableCell
            Dim cell As HtmlTableCell = New HtmlTableCell("td")
            cell.Align = "center"
            cell.VAlign = "middle"
            DirectCast(cell, IAttributeAccessor).SetAttribute("style", "cursor: pointer")
            Dim parser As IParserAccessor = cell
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                            <div id=""btnReceipt"" class=""mouse-visible divprint"">" & vbCrLf & "                                <img src=""../img/print.png"" class=""ButtonImg"" />Print</div>" & vbCrLf & "                        "))
            Return cell
        End Function

        <DebuggerNonUserCode()>
        Private Sub BuildReciptCells(ByVal cells As HtmlTableCellCollection)
            cells.Add(BuildReciptLabelCell())
            cells.Add(BuildReciptPrintCell())
        End Sub

        <DebuggerNonUserCode()>
        Private Function BuildTrRecipt() As HtmlTableRow
            Dim row As HtmlTableRow = New HtmlTableRow()
            trRecipt = row
            row.TemplateControl = Me
            row.ID = "trRecipt"
            BuildReciptCells(row.Cells)
            Return row
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildDueLabelCell() As HtmlTableCell
            Dim cell As HtmlTableCell = New HtmlTableCell("td")
            Dim parser As IParserAccessor = cell
            parser.AddParsedSubObject(New LiteralControl("Due Print" & vbCrLf & "                            "))
            Return cell
        End Function

        <DebuggerNonUserCode()>
        Private Function BuildDuePrintCell() As HtmlTableCell
            Dim cell As HtmlTableCell = New HtmlTableCell("td")
            cell.Align = "center"
            cell.VAlign = "middle"
            DirectCast(cell, IAttributeAccessor).SetAttribute("style", "cursor: pointer")
            Dim parser As IParserAccessor = cell
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                <div id=""btnDue"" class=""mouse-visible divprint"">" & vbCrLf & "                                    <img src=""../img/print.png"" class=""ButtonImg"" />Print" & vbCrLf & "                                </div>" & vbCrLf & "                            "))
            Return cell
        End Function

        <DebuggerNonUserCode()>
        Private Sub BuildDueCells(ByVal cells As HtmlTableCellCollection)
            cells.Add(BuildDueLabelCell())
            cells.Add(BuildDuePrintCell())
        End Sub

        <DebuggerNonUserCode()>
        Private Function BuildTrDue() As HtmlTableRow
            Dim row As HtmlTableRow = New HtmlTableRow()
            trDue = row
            row.TemplateControl = Me
            row.ID = "trDue"
            BuildDueCells(row.Cells)
            Return row
        End Function

        ''' <summary>
        ''' Lays out the print table in render order: Summary, Topup, Receipt, then Due, separated
        ''' by whitespace literals and one resource slice.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Sub BuildPrintPanelTemplate(ByVal container As Control)
            Dim parser As IParserAccessor = container
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                <table style=""width: 100%; margin-top: 10px; height: 130px"">" & vbCrLf & "                    "))
            parser.AddParsedSubObject(BuildTrSum())
            ' This slice is 17 characters, from 21859 to 21876. It sits between the Summary row
            ' and the Topup row.
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(21859, 17, True))
            parser.AddParsedSubObject(BuildTrTopup())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                    "))
            parser.AddParsedSubObject(BuildTrRecipt())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        "))
            parser.AddParsedSubObject(BuildTrDue())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                </table>" & vbCrLf & "            "))
        End Sub

        ''' <summary>
        ''' Second UpdatePanel. It wraps only the print table, filled by BuildPrintPanelTemplate in
        ''' the same way the filter panel is filled.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function BuildUpPrint() As UpdatePanel
            Dim panel As UpdatePanel = New UpdatePanel()
            upPrint = panel
            panel.TemplateControl = Me
            panel.ContentTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf BuildPrintPanelTemplate))
            panel.ID = "upPrint"
            Return panel
        End Function

        ''' <summary>
        ''' A hidden server input. Its value goes out with the page and comes back on postback, so a
        ''' value set on one side can be read on the other.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function BuildHidBkslno() As HtmlInputHidden
            Dim hidden As HtmlInputHidden = New HtmlInputHidden()
            hidBkslno = hidden
            hidden.TemplateControl = Me
            DirectCast(hidden, IAttributeAccessor).SetAttribute("type", "hidden")
            hidden.ID = "hidBkslno"
            Return hidden
        End Function

        ''' <summary>
        ''' An input of type button with the placeholder value "button". The inline display:none
        ''' keeps it off the visible page.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function BuildBtVisitCancel() As HtmlInputButton
            Dim button As HtmlInputButton = New HtmlInputButton()
            btVisitCancel = button
            button.TemplateControl = Me
            button.ID = "btVisitCancel"
            DirectCast(button, IAttributeAccessor).SetAttribute("type", "button")
            button.Value = "button"
            DirectCast(button, IAttributeAccessor).SetAttribute("style", "display: none;")
            Return button
        End Function

        ''' <summary>
        ''' A server TextBox for the reason. It carries the Mandatory class, and its width is set as
        ''' a raw style attribute rather than through the Width property.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function BuildTxtReason() As TextBox
            Dim box As TextBox = New TextBox()
            txtReason = box
            box.TemplateControl = Me
            box.ApplyStyleSheetSkin(Me)
            box.ID = "txtReason"
            DirectCast(box, IAttributeAccessor).SetAttribute("Style", "width: 85%;")
            DirectCast(box, IAttributeAccessor).SetAttribute("class", "Mandatory")
            Return box
        End Function

        ''' <summary>
        ''' No Value is set, and ListItem.Value falls back to Text when unset, so choosing this item
        ''' posts "--Select--".
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function BuildAuthoritySelectItem() As ListItem
            Dim item As ListItem = New ListItem()
            item.Text = "--Select--"
            Return item
        End Function

        <DebuggerNonUserCode()>
        Private Sub BuildAuthorityItems(ByVal collection As ListItemCollection)
            collection.Add(BuildAuthoritySelectItem())
        End Sub

        ''' <summary>
        ''' The authority list starts with only the "--Select--" item. Its classes and an 88 percent
        ''' width are set after the theme skin is applied.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function BuildDdlAuthority() As DropDownList
            Dim list As DropDownList = New DropDownList()
            ddlAuthority = list
            list.TemplateControl = Me
            list.ApplyStyleSheetSkin(Me)
            list.ID = "ddlAuthority"
            DirectCast(list, IAttributeAccessor).SetAttribute("class", "chooseCombo Mandatory")
            list.Width = New Unit(88.0, UnitType.Percentage)
            BuildAuthorityItems(list.Items)
            Return list
        End Function

        ''' <summary>
        ''' Fills DoctorContentPlaceHolder in render order: the two release hidden inputs, the
        ''' filter panel, the print panel, the divConfirmation block, hidBkslno, the hidden button,
        ''' then the reason box and authority list inside a table. Literal text and resource slices
        ''' between these calls carry the surrounding markup, so moving a call moves its control
        ''' within that markup.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Sub BuildDoctorContent(ByVal container As Control)
            Dim parser As IParserAccessor = container
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "    "))
            parser.AddParsedSubObject(BuildReleaseRC())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "    "))
            parser.AddParsedSubObject(BuildReleaseVSC())
            ' The three resource slices in this method follow the markup: 18271 to 18276, 21269
            ' to 21274, and 23697 to 23902.
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(18271, 5, True))
            parser.AddParsedSubObject(BuildUpdatepanel_Master1())
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(21269, 5, True))
            parser.AddParsedSubObject(BuildUpPrint())
            ' divConfirmation starts hidden through display:none and has no content, so it shows
            ' only after something fills it and reveals it.
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "    </div>" & vbCrLf & "    <div id=""divConfirmation"" title=""Confirmation"" style=""width: 20%; text-align: center; padding-top: 3%; padding-bottom: 2%; font-size: 12px; font-weight: bold; display: none;"">" & vbCrLf & "    </div>" & vbCrLf & "    " & vbCrLf & "    "))
            parser.AddParsedSubObject(BuildHidBkslno())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "    "))
            parser.AddParsedSubObject(BuildBtVisitCancel())
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(23697, 205, True))
            parser.AddParsedSubObject(BuildTxtReason())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                </td>" & vbCrLf & "            </tr>" & vbCrLf & "            <tr>" & vbCrLf & "                <td width=""20%"">Authority" & vbCrLf & "                </td>" & vbCrLf & "                <td>" & vbCrLf & "                    "))
            parser.AddParsedSubObject(BuildDdlAuthority())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                </td>" & vbCrLf & "            </tr>" & vbCrLf & "        </table>" & vbCrLf & "    </div>" & vbCrLf & "    <div id=""divErrorMessage"" style="""">" & vbCrLf & "    </div>" & vbCrLf))
        End Sub

        ''' <summary>
        ''' Sets the master page file before the content templates are registered. InitializeCulture
        ''' runs here, before anything renders, so the date formats written in the head follow the
        ''' culture it sets.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Sub BuildControlTree(ByVal target As op_ophome_aspx)
            target.MasterPageFile = "~/OP/OPHome.master"
            InitializeCulture()
            ' The names "MasterHead" and "DoctorContentPlaceHolder" are matched against
            ' ContentPlaceHolder IDs in OPHome.master, so renaming either side breaks the link
            ' between them.
            AddContentTemplate("MasterHead", New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf BuildHeadContent)))
            AddContentTemplate("DoctorContentPlaceHolder", New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf BuildDoctorContent)))
            Dim parser As IParserAccessor = target
            ' Only whitespace literals are added to the page itself. With a master page, other
            ' content has to go through the content templates.
            parser.AddParsedSubObject(New LiteralControl(vbCrLf))
            parser.AddParsedSubObject(New LiteralControl(vbCrLf))
        End Sub

        ''' <summary>
        ''' The order of these calls matters. The resource pointer is set before BuildControlTree,
        ''' because resource-based literal controls are created while the tree is built.
        ''' </summary>
        <DebuggerNonUserCode()>
        Protected Overrides Sub FrameworkInitialize()
            MyBase.FrameworkInitialize()
            Me.SetStringResourcePointer(pageStringResource, 0)
            BuildControlTree(Me)
            ' Registers the eight shared file paths gathered by the first constructor as
            ' dependencies of this response.
            AddWrappedFileDependencies(pageFileDependencies)
            ' Turns on request validation for later reads of the form, query string and cookies,
            ' including the Request("App") read in RenderHeadContent.
            Request.ValidateInput()
        End Sub

        ''' <summary>
        ''' Returns a fixed value that identifies this page type to ASP.NET. It does not depend on
        ''' the instance.
        ''' </summary>
        <DebuggerNonUserCode()>
        Public Overrides Function GetTypeHashCode() As Integer
            Return -1458961804
        End Function

        ''' <summary>
        ''' Hands the request straight to the base class, which runs the whole page life cycle,
        ''' including FrameworkInitialize and rendering.
        ''' </summary>
        <DebuggerNonUserCode()>
        Public Overrides Sub ProcessRequest(ByVal context As HttpContext)
            MyBase.ProcessRequest(context)
        End Sub
    End Class
End Namespace
