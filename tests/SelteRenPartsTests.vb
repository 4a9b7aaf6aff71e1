''' <summary>
''' Exercises the shared parts against the same test server as LicenseTests. These are the SQL
''' connexion's read and write calls, the wording and accumulation of its error text, and whether a
''' failing call gives its pooled connection back. They also cover the HTML gallery and base64 image
''' helpers, and how the waiting form's progress bar follows each step name shown.
''' </summary>
Public Class SelteRenPartsTests
    Private ReadOnly Server As SelteRen_SqlConnexion = LicenseTests.Server

    <Fact>
    Public Sub TheSqlConnexionReadsAndWritesTheServer()
        Dim sqlError As String = ""
        Dim row As New Dictionary(Of String, Object) From {{"@name", "Sql test"}, {"@plugin", Guid.Empty.ToString()}}
        ' The row is deleted first, so the insert affects exactly one row even when an earlier run
        ' left it behind.
        Server.WriteDataBase("DELETE FROM products WHERE name = @name", True, row)
        Assert.Equal(1, Server.WriteDataBase("INSERT INTO products VALUES (@name, @plugin, '1.0', 7)", True, row))
        Assert.Equal({"1.0"}, Server.ReadDataBase("SELECT latest_version FROM products WHERE name = @name", "latest_version", sqlError, Parameters:=row))
        Assert.Equal({True, False}, Server.ReadDataBaseBool("SELECT TRUE AS b UNION ALL SELECT FALSE", "b", sqlError))
        Assert.Equal({New DateTime(2026, 1, 2, 3, 4, 5)}, Server.ReadDataBaseDate("SELECT TIMESTAMP('2026-01-02 03:04:05') AS d", "d", sqlError))
        ' sqlError started as "", but after these successful calls it is Nothing.
        Assert.Null(sqlError)
        Assert.Equal(1, Server.WriteDataBase("DELETE FROM products WHERE name = @name", True, row))
    End Sub

    <Fact>
    Public Sub SqlErrorsSayWhyAndNameTheServerToWhitelist()
        Dim sqlError As String = "earlier" & vbCrLf
        Assert.Empty(Server.ReadDataBase("SELECT nothing FROM nowhere", "nothing", sqlError))
        ' ReadDataBase appends its message after a blank line to the text already held, ending
        ' with the server to whitelist.
        Assert.StartsWith("earlier" & vbCrLf & vbCrLf & "Error with SQL function ReadDatabase(): ", sqlError)
        Assert.EndsWith(vbCrLf & "Check your firewall and whitelist ""license-db.example""", sqlError)

        Assert.Empty(LicenseTests.Unreachable.ReadDataBaseBool("SELECT TRUE AS b", "b", sqlError))
        ' Unlike ReadDataBase, the Bool and Date readers replace the held text with their own
        ' message, which starts with a line break.
        Assert.StartsWith(vbCrLf & "Error with SQL function ReadDatabaseBool(): ", sqlError)
        Assert.EndsWith("Check your firewall and whitelist ""localhost;Port=1""", sqlError)
        Assert.Empty(LicenseTests.Unreachable.ReadDataBaseDate("SELECT NOW() AS d", "d", sqlError))
        Assert.StartsWith(vbCrLf & "Error with SQL function ReadDatabaseDate(): ", sqlError)

        ' With True the failed write returns 0 without a window.
        Assert.Equal(0, Server.WriteDataBase("DELETE FROM nowhere", True))
        Dim title As String = Nothing
        AnswerNextDialog(Sub(f)
                             title = f.Text
                             f.Close()
                         End Sub)
        ' With False the failure opens a modal window titled with the error. The armed answer
        ' reads the title and closes it, so the call can return 0.
        Assert.Equal(0, Server.WriteDataBase("DELETE FROM nowhere", False))
        Assert.Equal("Error with SQL function WriteDataBase()" & vbCrLf & "Check your firewall and whitelist ""license-db.example""", title)
    End Sub

    <Fact>
    Public Sub AFailedCallGivesItsConnectionBack()
        Dim onePooled As New SelteRen_SqlConnexion("SelteRen_License", "license-db.example", "YOUR_DB_USER", "YOUR_DB_PASSWORD")
        ' With a pool of one connection, a failed call that kept its connection would leave the
        ' next read waiting until the 3-second timeout.
        onePooled.ConnexionSql &= ";Max Pool Size=1;Connection Timeout=3"
        Dim sqlError As String = ""
        Dim failures As New List(Of Action) From {
            Sub() onePooled.ReadDataBase("SELECT NULL AS v", "v", sqlError),
            Sub() onePooled.ReadDataBaseBool("SELECT NULL AS v", "v", sqlError),
            Sub() onePooled.ReadDataBaseDate("SELECT NULL AS v", "v", sqlError),
            Sub() onePooled.WriteDataBase("INSERT INTO products VALUES (NULL, NULL, NULL, NULL)", True)}
        ' Each failing call is followed by a simple read, which must succeed with no error.
        For Each failure In failures
            failure()
            sqlError = ""
            Assert.Equal({"1"}, onePooled.ReadDataBase("SELECT '1' AS v", "v", sqlError))
            Assert.Equal("", sqlError)
        Next
    End Sub

    <Fact>
    Public Sub TheGalleryWritesOneBoxAPictureInTheChosenMode()
        Dim captions As New List(Of String) From {"First"}
        ' The True argument puts a style block first. The two paths get one box each, and the
        ' missing second caption is added to the caller's list as an empty one.
        Dim html = SelteRenHtml.GetHtmlGalleryFromPicturePaths(New List(Of String) From {"a.jpg", "b.jpg"}, captions, True, SelteRenHtml.HtmlGalleryOption.TwoColumns)
        Assert.StartsWith("<style>", html)
        Assert.Equal(2, html.Split({"class=""box TwoColumns"""}, StringSplitOptions.None).Length - 1)
        Assert.Matches("src=""a.jpg""/>\r\n<span class=""caption simple-caption"">\r\n<p>First</p>", html)
        Assert.Matches("src=""b.jpg""/>\r\n<span class=""caption no-caption"">\r\n<p></p>", html)
        Assert.Equal(2, captions.Count)
        Assert.EndsWith("</div>", html)
        ' With no pictures and no captions the gallery is an empty string.
        Assert.Equal("", SelteRenHtml.GetHtmlGalleryFromPicturePaths(Nothing, Nothing))

        ' Images are embedded as JPEG data URIs, and the default layout is Wide with no style
        ' block.
        Dim fromImages As String = SelteRenHtml.GetHtmlGalleryFromImages(New List(Of Bitmap) From {New Bitmap(2, 2)}, Nothing)
        Assert.DoesNotContain("<style>", fromImages)
        Assert.Contains("class=""box Wide""", fromImages)
        Assert.Contains("src=""data:image/jpeg;base64,/9j/", fromImages)
    End Sub

    <Fact>
    Public Sub ImagesSurviveTheBase64RoundTrip()
        Dim picture As New Bitmap(4, 3)
        picture.SetPixel(1, 2, Color.FromArgb(255, 10, 20, 30))
        ' PNG is lossless, so the one coloured pixel must come back exactly.
        Dim back = DirectCast(SelteRenHtml.Base64ToImage(SelteRenHtml.ImageToBase64(picture, Imaging.ImageFormat.Png)), Bitmap)
        Assert.Equal(picture.Size, back.Size)
        Assert.Equal(Color.FromArgb(255, 10, 20, 30), back.GetPixel(1, 2))
    End Sub

    <Fact>
    Public Sub EachStepShownAdvancesTheWaitingBar()
        ' The bar's maximum is 2 steps, and each step name shown advances the value by one.
        Using waiting As New SelteRenWaitingForm(Nothing, "Checking", "Starting", 2)
            Assert.Equal(0, waiting.ProgressBarDisplay.Value)
            waiting.DisplayStepName = "Reading"
            Assert.Equal(1, waiting.ProgressBarDisplay.Value)
            waiting.DisplayStepName = "Done"
            Assert.Equal({2, 2}, {waiting.ProgressBarDisplay.Value, waiting.ProgressBarDisplay.Maximum})
            Assert.Equal("Done", waiting.DisplayStepName)
            ' A third step would take the value past the maximum, which the progress bar rejects
            ' with an ArgumentOutOfRangeException.
            Assert.Throws(Of ArgumentOutOfRangeException)(Sub() waiting.DisplayStepName = "Too far")
        End Using
    End Sub
End Class
