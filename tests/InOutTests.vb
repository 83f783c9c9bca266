'表示 > データ取込 shows a MessageBox around clsEnginInOut, so the import is tested on the class beneath it.
Public Class InOutTests

    ''' <summary>
    ''' Each test starts from freshly written img, Work and sound folders.
    ''' </summary>
    Public Sub New()
        MakeImgData()
    End Sub

    <Fact>
    Public Sub ImportSortsIntoGenreFilesAndAppends()
        Save("Work", "JUNL.JNL", Genres("かげ", "KAGE.DAT", "かくれんぼ", "KAKU.DAT", "まど", "NEWMADO.DAT"))
        'Picture 2 is in KAGE.DAT already, as after a run that failed before renaming A.DAT.
        Save("Work", "A.DAT", Pictures(2, 1, 5, 1, 6, 3))
        Save("Work", "B.DAT", Pictures(7, 3))
        Dim clsTorikomi As New clsEnginInOut
        ' The error text is passed as the assertion message, so a failed import shows its reason.
        Assert.True(clsTorikomi.InOutDataFiles(), clsTorikomi.GetErrMsg)
        ' Picture 2 is already present and stays a single entry, while 5 is appended after 1.
        Assert.Equal({1, 2, 5}, Load("img", "KAGE.DAT").Keys.Cast(Of Integer))
        Dim srNew As SortedList = Load("img", "NEWMADO.DAT")
        ' NEWMADO.DAT holds only the imported pictures 6 and 7; picture 4 in MADO.DAT isn't
        ' carried over.
        Assert.Equal({6, 7}, srNew.Keys.Cast(Of Integer))
        Assert.Equal("NEWMADO.DAT", CType(Load("img", "JUNL.JNL")(3), clsJunlTyp).strJunlFname)
        Assert.Equal({"A.DAT.OLD", "B.DAT.OLD", "JUNL.JNL"}, Directory.GetFiles(Folder("Work")).Select(Function(f) Path.GetFileName(f)).OrderBy(Function(f) f))
        Assert.Equal(Color.FromArgb(0, 7, 0).ToArgb, CType(srNew(7), clsEnginTyp).imgDISP.GetPixel(0, 0).ToArgb)
    End Sub

    <Fact>
    Public Sub ImportGivesReasonOfFailure()
        Dim clsTorikomi As New clsEnginInOut
        Directory.Delete(Folder("Work"))
        Assert.False(clsTorikomi.InOutDataFiles())
        Assert.StartsWith("ジャンルファイル読込時エラー : ", clsTorikomi.GetErrMsg)
        Directory.CreateDirectory(Folder("Work"))
        Save("Work", "JUNL.JNL", Genres("かげ", "KAGE.DAT"))
        ' The same instance is used again, and the message of the second failure is checked in
        ' full.
        Assert.False(clsTorikomi.InOutDataFiles())
        Assert.Equal("Workファイル一覧読込時エラー : .DAT ファイルが存在しません", clsTorikomi.GetErrMsg)
    End Sub

End Class
