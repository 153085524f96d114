''' <summary>
''' Requests the outpatient home page with and without a session and compares the rendered HTML with
''' the seeded lists and with the page's own markup file. The second test seeds customers, bill
''' serials and discount authorities, and reads each drop-down back as value=text pairs. It then
''' rebuilds the expected head script from the markup by putting, in place of each server
''' expression, the value it should render.
''' </summary>
Public Class HomePageTests
    <Fact>
    Public Sub WithoutSessionTheSignInPageIsShown()
        Dim answer = New Site().Client.GetAsync("/OP/OPHome.aspx").Result
        Assert.Equal(HttpStatusCode.Found, answer.StatusCode)
        Assert.Equal("/Login.aspx", answer.Headers.Location.OriginalString)
    End Sub

    <Fact>
    Public Sub SignedInThePageRendersItsListsAndSession()
        Site.Db("INSERT INTO Customer VALUES ('HC1', 'Acme Insurance'), ('HC2', 'Zen Corp');
                 INSERT INTO BillSerial VALUES ('HB1', 'Cash Serial'), ('HB2', 'Credit Serial');
                 INSERT INTO DiscountAuthority VALUES ('HA1', 'Director'), ('HA2', 'Manager'), ('HA3', 'Cashier');
                 INSERT INTO DiscountAuthorityUser VALUES ('HA1', 'HU1'), ('HA2', 'HU1'), ('HA3', 'HU2');")
        Dim answer = Site.SignedIn("HU1", "HH1", "Asha", "HK1").Client.GetAsync("/OP/OPHome.aspx").Result
        Assert.Equal(HttpStatusCode.OK, answer.StatusCode)
        ' Line endings are made uniform so the page compares with the markup read from disk.
        Dim page As String = answer.Content.ReadAsStringAsync().Result.Replace(vbCrLf, vbLf)

        ' Finds the select whose client id ends in the given control id, up to its first closing
        ' tag, and lists each option as value=text.
        Dim options = Function(id As String) RegularExpressions.Regex.Matches(
            RegularExpressions.Regex.Match(page, "<select [^>]*id=""ctl00_DoctorContentPlaceHolder_" & id & """.*?</select>", RegularExpressions.RegexOptions.Singleline).Value,
            "<option[^>]*value=""([^""]*)"">([^<]*)<").Cast(Of RegularExpressions.Match).Select(Function(m) m.Groups(1).Value & "=" & m.Groups(2).Value).ToList()
        Assert.Equal({"--Select--=--Select--", "HC1=Acme Insurance", "HC2=Zen Corp"}, options("ddlCustomer"))
        Assert.Equal({"--Select--=--Select--", "HB1=Cash Serial", "HB2=Credit Serial"}, options("ddlBillSerial"))
        ' HA3 belongs to HU2, so only HU1's two authorities follow the "0" placeholder, in
        ' description order.
        Assert.Equal({"0=--Select--", "HA1=Director", "HA2=Manager"}, options("ddlAuthority"))

        ' The master's form holds the content; the head script carries the session and today's date,
        ' with the markup's own text around each value.
        Assert.Matches("<form [^>]*id=""ctl00_frmMaster""", page)
        ' The path climbs from the test's output folder to the source markup. The head span runs
        ' from the first "<script src='" to the first "</asp:Content>", and the App expression
        ' becomes empty because this request sends none.
        Dim markup As String = IO.File.ReadAllText("../../../../../src/ASP/OPHome.aspx")
        Dim head As String = markup.Substring(markup.IndexOf("<script src='"), markup.IndexOf("</asp:Content>") - markup.IndexOf("<script src='")).
            Replace("<%= HttpUtility.HtmlAttributeEncode(Request(""App"")) %>", "").
            Replace("<%= Session(""OpCounter"") %>", "HK1").Replace("<%= Session(""HoCode"") %>", "HH1").
            Replace("<%= Session(""UserCode"") %>", "HU1").Replace("<%= Session(""UserName"") %>", "Asha").
            Replace("<%= DateTime.Today.ToString(""dd MMM yyyy"") %>", Date.Today.ToString("dd MMM yyyy")).
            Replace("<%= DateTime.Today.ToString(""dd/MM/yyyy"") %>", Date.Today.ToString("dd/MM/yyyy")).
            Replace("<%= ddlCustomer.ClientID %>", "ctl00_DoctorContentPlaceHolder_ddlCustomer").
            Replace("<%= ddlBillSerial.ClientID %>", "ctl00_DoctorContentPlaceHolder_ddlBillSerial").
            Replace("<%= ddlType.ClientID %>", "ctl00_DoctorContentPlaceHolder_ddlType")
        ' The page must reproduce that span exactly, with only the listed expressions replaced.
        Assert.Contains(head, page)

        ' The App prefix of the page's script is a path of this site; a link that points it at
        ' another host loads the script from here.
        Dim signedIn As Site = Site.SignedIn("HU1", "HH1")
        ' "../" renders unchanged, since attribute encoding leaves those characters as they are.
        Assert.Contains("<script src='../Scripts/OP/ophome.js'", signedIn.Client.GetStringAsync("/OP/OPHome.aspx?App=../").Result)
        Assert.Contains("<script src='Scripts/OP/ophome.js'", signedIn.Client.GetStringAsync("/OP/OPHome.aspx?App=https://other.example/").Result)
    End Sub
End Class
