Imports System.Net.Http
Imports System.Text.RegularExpressions
Imports Xunit

' The Web Forms pages of the started site, over HTTP as a browser sees them.
Public Class WebFormsTests
    ''' <summary>
    ''' Base address is SITE_URL when that variable is set, otherwise the local default; every test
    ''' shares this one client.
    ''' </summary>
    Shared ReadOnly Site As New HttpClient With {.BaseAddress = New Uri(If(Environment.GetEnvironmentVariable("SITE_URL"), "http://127.0.0.1:8080"))}

    Shared Function HiddenField(page As String, name As String) As String
        ' Captures the value attribute of the first tag whose name matches, provided value follows
        ' within the same tag; with no match it returns an empty string.
        Return Regex.Match(page, "name=""" & name & """[^>]*value=""([^""]*)""").Groups(1).Value
    End Function

    ' The site's pictures folder, on this machine, seen from the tests' build folder.
    Shared ReadOnly Pictures As String = IO.Path.Combine(AppContext.BaseDirectory, "../../../../../src/myWebsite/pictures")

    ' Posts the upload form with a picture under the file name; returns the files that this adds to the pictures folder.
    Shared Function Upload(file As String, picture As Byte()) As String()
        Dim page = Site.GetStringAsync("/uploadPage.aspx").Result
        Dim fields = {"tb_Make", "tb_Model", "tb_Category", "tb_BriefDescrip", "tb_Description"}
        For Each id In fields.Concat({"rbl_Difficulty", "f_Picture", "btn_Submit"})
            ' Every expected control must be on the page before posting, so a changed form fails
            ' here and not as an ignored post.
            Assert.Contains("name=""ctl00$MainContent$" & id, page)
        Next
        Dim form As New MultipartFormDataContent()
        ' The page's own view state and event validation values go back with the post so the
        ' server handles it as this form's submit.
        For Each name In {"__VIEWSTATE", "__EVENTVALIDATION"}
            form.Add(New StringContent(HiddenField(page, name)), name)
        Next
        For Each id In fields
            form.Add(New StringContent("Exhaust"), "ctl00$MainContent$" & id)
        Next
        form.Add(New StringContent("Easy"), "ctl00$MainContent$rbl_Difficulty")
        form.Add(New StringContent("Submit"), "ctl00$MainContent$btn_Submit")
        form.Add(New ByteArrayContent(picture), "ctl00$MainContent$f_Picture", file)
        ' Comparing the folder before and after leaves only the paths this post added; a refused
        ' upload yields an empty array.
        Dim before = IO.Directory.GetFiles(Pictures)
        Site.PostAsync("/uploadPage.aspx", form).Wait()
        Return IO.Directory.GetFiles(Pictures).Except(before).ToArray()
    End Function

    <Fact>
    Public Sub UploadKeepsEachPictureUnderANewName()
        Dim first As Byte() = {137, 80, 78, 71, 4, 5, 6}, second As Byte() = {137, 80, 78, 71, 7, 8, 9}
        ' The same file name is used twice, yet two separate files must appear, each serving its
        ' own bytes.
        Dim added = Upload("photo.png", first).Concat(Upload("photo.png", second)).ToArray()
        Assert.Equal(2, added.Length)
        Assert.Equal(first, Site.GetByteArrayAsync("/pictures/" & IO.Path.GetFileName(added(0))).Result)
        Assert.Equal(second, Site.GetByteArrayAsync("/pictures/" & IO.Path.GetFileName(added(1))).Result)
        ' A name ending in .aspx must add no file at all.
        Assert.Empty(Upload("photo.aspx", first))
    End Sub

    <Fact>
    Public Sub RatingsOffersItsChoices()
        Dim page = Site.GetStringAsync("/ratings.aspx?ID=1").Result
        For i = 1 To 5
            ' One radio button per value 1 to 5, all sharing the control's unique name.
            Assert.Contains("name=""ctl00$MainContent$Rating1"" value=""" & i & """", page)
        Next
        Assert.Contains("name=""ctl00$MainContent$btn_ChooseRating""", page)
    End Sub
End Class
