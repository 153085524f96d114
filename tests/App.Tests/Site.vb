<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' The started site (OPD_URL) and its database (OPD_DB), as test.sh hands them on: rows go
''' straight into the database, requests go to the site as a browser and the page's script send them.
''' </summary>
Public Class Site
    Public ReadOnly Client As New HttpClient(New HttpClientHandler With {.AllowAutoRedirect = False, .CookieContainer = New CookieContainer()}) With {
        .BaseAddress = New Uri(Environment.GetEnvironmentVariable("OPD_URL"))}

    Private Shared Function Connection() As SqliteConnection
        Dim con As New SqliteConnection("Data Source=" & Environment.GetEnvironmentVariable("OPD_DB") & ";Version=3")
        con.Open()
        Return con
    End Function

    Public Shared Sub Db(sql As String)
        Using con As SqliteConnection = Connection()
            Using cmd As New SqliteCommand(sql, con)
                cmd.ExecuteNonQuery()
            End Using
        End Using
    End Sub

    Public Shared Function Query(sql As String) As String
        Using con As SqliteConnection = Connection()
            Using cmd As New SqliteCommand(sql, con), reader = cmd.ExecuteReader()
                Dim rows As New List(Of String)
                While reader.Read()
                    rows.Add(String.Join("|", Enumerable.Range(0, reader.FieldCount).Select(Function(i) reader(i).ToString())))
                End While
                Return String.Join(";", rows)
            End Using
        End Using
    End Function

    ''' <summary>Signs in through the sign-in stand-in; the session cookie stays with the client.</summary>
    Public Shared Function SignedIn(userCode As String, hoCode As String, Optional userName As String = "Asha", Optional counter As String = "C1") As Site
        Dim site As New Site
        Dim answer = site.Client.GetAsync($"/Login.aspx?UserCode={userCode}&HoCode={hoCode}&UserName={userName}&OpCounter={counter}").Result
        Assert.Equal(HttpStatusCode.Found, answer.StatusCode)
        Return site
    End Function

    ''' <summary>Calls a page method as the page's script does; returns the answer's "d".</summary>
    Public Function PageMethod(method As String, json As String) As Object
        Dim answer = Client.PostAsync("/OP/OPHome.aspx/" & method, New StringContent(json, Encoding.UTF8, "application/json")).Result
        Dim body As String = answer.Content.ReadAsStringAsync().Result
        Assert.True(answer.IsSuccessStatusCode, body)
        Return New JavaScriptSerializer().Deserialize(Of Dictionary(Of String, Object))(body)("d")
    End Function
End Class
