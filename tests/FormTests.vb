'The jobs of the main window, run through frmMain as the program starts it, on the data of TestData.
Public Class FormTests
    Implements IDisposable

    ''' <summary>
    ''' Each test gets its own instance, so every test starts from freshly written data and a newly
    ''' shown frmMain, and Dispose closes that form afterwards.
    ''' </summary>
    Private ReadOnly form As frmMain

    Public Sub New()
        ' The data has to be written before frmMain is built and shown, since the first test
        ' already expects a hidden picture right after construction.
        MakeImgData()
        form = New frmMain
        form.Show()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        form.Dispose()
    End Sub

    'Calls a control's protected On... method, as a user's click or pointer does.
    Private Shared Sub Raise(ByVal ctrl As Object, ByVal method As String, ByVal e As EventArgs)
        ' GetMethod is looked up on the control's runtime type with NonPublic, so it can find
        ' protected handlers such as OnMouseMove or OnClick.
        ctrl.GetType().GetMethod(method, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(ctrl, {e})
    End Sub

    'A private field of the form, as the program holds it.
    Private Function Field(ByVal name As String) As Object
        Return GetType(frmMain).GetField(name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(form)
    End Function

    'The number of the picture shown hidden (red), or 0.
    Private Function Hidden() As Integer
        ' Pictures paints picture n's hide image red n and its display image green n, so R gives
        ' the number while hidden and 0 once revealed.
        Return CType(form.pbDraw.BackImage, Bitmap).GetPixel(0, 0).R
    End Function

    Private Function Steps(ByVal btn As Button, ByVal count As Integer) As Integer()
        ' ToArray forces the clicks to happen now and once each; a lazy Select would click only
        ' when enumerated, and again on every enumeration.
        Return Enumerable.Range(0, count).Select(Function(i) As Integer
                                                     btn.PerformClick()
                                                     Return Hidden()
                                                 End Function).ToArray
    End Function

    Private Function GenreItem(ByVal strJunl As String) As ToolStripMenuItem
        ' Single throws if no genre item, or more than one, has that text.
        Return form.menuJunl.DropDownItems.OfType(Of ToolStripMenuItem).Single(Function(m) m.Text = strJunl)
    End Function

    <Fact>
    Public Sub StartShowsFirstPictureHiddenAndBuildsGenreMenu()
        ' The first picture of any file (1, 3 or 4) may start; 2 can't, because it comes second in
        ' KAGE.DAT.
        Assert.Contains(Hidden(), {1, 3, 4})
        Assert.Equal({"全て", "かげ", "かくれんぼ", "まど"}, form.menuJunl.DropDownItems.OfType(Of ToolStripMenuItem).Select(Function(m) m.Text))
        Assert.Equal("すべて モード", form.lblMode.Text)
    End Sub

    <Fact>
    Public Sub HoverPlaysHideSoundOncePerEntry()
        ' The flag is read anew on each call, so it is expected to be set on entering the centre,
        ' cleared at (1,1), and left unset after a click has revealed the picture.
        Dim played = Function() CBool(Field("AudioFlag"))
        Dim middle As New MouseEventArgs(MouseButtons.None, 0, form.pbDraw.Width \ 2, form.pbDraw.Height \ 2, 0)
        Raise(form.pbDraw, "OnMouseMove", middle)
        Assert.True(played())
        Raise(form.pbDraw, "OnMouseMove", New MouseEventArgs(MouseButtons.None, 0, 1, 1, 0))
        Assert.False(played())
        Raise(form.pbDraw, "OnClick", EventArgs.Empty)
        Raise(form.pbDraw, "OnMouseMove", middle)
        Assert.False(played())
    End Sub

    <Fact>
    Public Sub ClickRevealsPicture()
        Dim intNo As Integer = Hidden()
        Raise(form.pbDraw, "OnClick", EventArgs.Empty)
        ' After the click the same picture number appears in green, meaning the display image has
        ' replaced the hide image.
        Assert.Equal(Color.FromArgb(0, intNo, 0).ToArgb, CType(form.pbDraw.BackImage, Bitmap).GetPixel(0, 0).ToArgb)
    End Sub

    <Fact>
    Public Sub NextGoesThroughAllFilesAndWraps()
        ' Start plus four steps gives five pictures: the first four are 1 to 4 in some order, the
        ' fifth repeats the first, and 2 directly follows 1 within KAGE.DAT.
        Dim seq() As Integer = {Hidden()}.Concat(Steps(form.Button1, 4)).ToArray
        Assert.Equal({1, 2, 3, 4}, seq.Take(4).OrderBy(Function(i) i))
        Assert.Equal(seq(0), seq(4))
        Assert.Equal(Array.IndexOf(seq, 1) + 1, Array.IndexOf(seq, 2))
        ' btnNext is expected to advance just like Button1, from seq(4), which equals seq(0), to
        ' seq(1).
        Raise(form.btnNext, "OnClick", EventArgs.Empty)
        Assert.Equal(seq(1), Hidden())
    End Sub

    <Fact>
    Public Sub PreviousGoesBackAcrossFiles()
        Dim seq() As Integer = {Hidden()}.Concat(Steps(form.Button1, 3)).ToArray
        ' This fifth forward click wraps back to seq(0), so going backwards should run seq(3),
        ' seq(2), seq(1), seq(0) and then wrap again to seq(3).
        form.Button1.PerformClick()
        Assert.Equal({seq(3), seq(2), seq(1), seq(0), seq(3)}, Steps(form.Button2, 5))
        ' The sound names follow the picture last shown by going back, here seq(3).
        Assert.Equal({"h" & seq(3) & ".wav", "d" & seq(3) & ".wav"}, {Field("prstrHideSnd"), Field("prstrDispSnd")})
    End Sub

    <Fact>
    Public Sub GenreMenuShowsGenreAndMovesCheck()
        GenreItem("かくれんぼ").PerformClick()
        Assert.Equal(3, Hidden())
        Assert.True(GenreItem("かくれんぼ").Checked)
        Assert.False(form.menuJunlAll.Checked)
        form.menuJunlAll.PerformClick()
        Assert.True(form.menuJunlAll.Checked)
        Assert.False(GenreItem("かくれんぼ").Checked)
        ' With the whole set selected again, four displays bring round all four pictures.
        Assert.Equal({1, 2, 3, 4}, {Hidden()}.Concat(Steps(form.Button1, 3)).OrderBy(Function(i) i))
    End Sub

    <Fact>
    Public Sub GenreButtonShowsThatGenreAlone()
        form.Junl1Btn.Checked = True
        Assert.Equal("かげ モード", form.lblMode.Text)
        Assert.Equal({1, 2, 1}, {Hidden()}.Concat(Steps(form.Button1, 2)))
        form.Junl3Btn.Checked = True
        Assert.Equal("まど モード", form.lblMode.Text)
        Assert.Equal(4, Hidden())
    End Sub

    <Fact>
    Public Sub RandomShowsTheSamePictures()
        ' KAGE.DAT is rewritten with eight pictures before random mode and the full set are
        ' chosen, giving ten pictures in all.
        Save("img", "KAGE.DAT", Pictures(1, 1, 2, 1, 5, 1, 6, 1, 7, 1, 8, 1, 9, 1, 10, 1))
        form.menuRandom.PerformClick()
        form.menuJunlAll.PerformClick()
        Dim seq() As Integer = {Hidden()}.Concat(Steps(form.Button1, 19)).ToArray
        Assert.Equal(Enumerable.Range(1, 10), seq.Take(10).OrderBy(Function(i) i))
        'The second time round, KAGE.DAT is reached by crossing from another file, and is still shuffled.
        Assert.NotEqual({1, 2, 5, 6, 7, 8, 9, 10}, seq.Skip(10).Except({3, 4}))
    End Sub

    <Fact>
    Public Sub TopMostFollowsMenu()
        form.menuTopMost.PerformClick()
        Assert.True(form.TopMost)
    End Sub

    <Fact>
    Public Sub EndClosesWindow()
        form.menuEnd.PerformClick()
        Assert.True(form.IsDisposed)
    End Sub

    <Fact>
    Public Sub GenreButtonChecksRebuiltMenuAfterImport()
        Save("Work", "JUNL.JNL", Genres("いぬ", "INU.DAT", "ねこ", "NEKO.DAT", "とり", "TORI.DAT"))
        Save("Work", "A.DAT", Pictures(5, 1, 6, 2))
        Dim closer As New Timer With {.Interval = 200}
        ' The Tick runs on the UI thread while a modal loop is pumping messages, closing every
        ' other open form so that PerformClick below can return.
        AddHandler closer.Tick, Sub() Application.OpenForms.OfType(Of Form).Where(Function(f) f IsNot form).ToList.ForEach(Sub(f) f.Close())
        closer.Start()
        form.Junl3Btn.Checked = True
        form.menuTorikomi.PerformClick()
        closer.Stop()
        ' The import is expected to fall back to the full set, even though the third genre was
        ' selected before it.
        Assert.True(form.AllJunlBtn.Checked And form.menuJunlAll.Checked)
        Assert.Equal("すべて モード", form.lblMode.Text)
        form.Junl2Btn.Checked = True
        ' The genre buttons now follow the rebuilt menu, so the second button is ねこ, whose only
        ' picture is 6, taken from Work\A.DAT.
        Assert.True(GenreItem("ねこ").Checked)
        Assert.Equal(6, Hidden())
    End Sub

End Class
