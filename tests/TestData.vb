'Test data beside the code under test (Application.StartupPath), made with the program's own types.
Module TestData

    Public Function Folder(ByVal name As String) As String
        Return Path.Combine(Application.StartupPath, name)
    End Function

    'img holds three genres: かげ (KAGE.DAT: pictures 1, 2), かくれんぼ (KAKU.DAT: 3), まど (MADO.DAT: 4).
    'Work is empty, sound holds every picture's two sounds.
    Public Sub MakeImgData()
        For Each name As String In {"img", "Work", "sound"}
            If Directory.Exists(Folder(name)) Then Directory.Delete(Folder(name), True)
            Directory.CreateDirectory(Folder(name))
        Next
        Save("img", "JUNL.JNL", Genres("かげ", "KAGE.DAT", "かくれんぼ", "KAKU.DAT", "まど", "MADO.DAT"))
        Save("img", "KAGE.DAT", Pictures(1, 1, 2, 1))
        Save("img", "KAKU.DAT", Pictures(3, 2))
        Save("img", "MADO.DAT", Pictures(4, 3))
        For intNo As Integer = 1 To 6
            File.WriteAllBytes(Path.Combine(Folder("sound"), "h" & intNo & ".wav"), Wave)
            File.WriteAllBytes(Path.Combine(Folder("sound"), "d" & intNo & ".wav"), Wave)
        Next
    End Sub

    'Pairs of genre name and data file, numbered from 1.
    Public Function Genres(ByVal ParamArray f() As String) As SortedList
        Dim srJunl As New SortedList
        For i As Integer = 0 To UBound(f) Step 2
            srJunl.Add(i \ 2 + 1, New clsJunlTyp With {.intNo = i \ 2 + 1, .strJunl = f(i), .strJunlFname = f(i + 1)})
        Next
        Return srJunl
    End Function

    'Pairs of picture number and genre. Picture n is hidden in red n and revealed in green n.
    Public Function Pictures(ByVal ParamArray f() As Integer) As SortedList
        Dim srData As New SortedList
        For i As Integer = 0 To UBound(f) Step 2
            srData.Add(f(i), New clsEnginTyp With {.intNo = f(i), .intJunl = f(i + 1), .recClip = New Rectangle(0, 0, 2, 2), _
                .imgHIDE = Solid(Color.FromArgb(f(i), 0, 0)), .imgDISP = Solid(Color.FromArgb(0, f(i), 0)), _
                .strHideSnd = "h" & f(i) & ".wav", .strDispSnd = "d" & f(i) & ".wav"})
        Next
        Return srData
    End Function

    Public Sub Save(ByVal dir As String, ByVal name As String, ByVal data As SortedList)
        Using fs As New FileStream(Path.Combine(Folder(dir), name), FileMode.Create)
            Call New BinaryFormatter().Serialize(fs, data)
        End Using
    End Sub

    Public Function Load(ByVal dir As String, ByVal name As String) As SortedList
        Using fs As New FileStream(Path.Combine(Folder(dir), name), FileMode.Open)
            Return CType(New BinaryFormatter().Deserialize(fs), SortedList)
        End Using
    End Function

    Private Function Solid(ByVal c As Color) As Bitmap
        Solid = New Bitmap(2, 2)
        Using g As Graphics = Graphics.FromImage(Solid)
            g.Clear(c)
        End Using
    End Function

    'A short silent 8 kHz mono 8-bit PCM wave.
    Private ReadOnly Property Wave() As Byte()
        Get
            Using ms As New MemoryStream, w As New BinaryWriter(ms)
                w.Write("RIFF".ToCharArray) : w.Write(44) : w.Write("WAVEfmt ".ToCharArray) : w.Write(16)
                w.Write(1S) : w.Write(1S) : w.Write(8000) : w.Write(8000) : w.Write(1S) : w.Write(8S)
                w.Write("data".ToCharArray) : w.Write(8) : w.Write(New Byte(7) {128, 128, 128, 128, 128, 128, 128, 128})
                Return ms.ToArray
            End Using
        End Get
    End Property

End Module
