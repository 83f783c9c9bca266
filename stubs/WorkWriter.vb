'==========================================================================================================
'Stand-in for the authoring side, which is not part of this project: it writes Work\JUNL.JNL and
'Work\*.DAT for 表示 > データ取込 from its command line, with the program's own types.
'  WorkWriter <Work folder> j:<intNo>,<strJunl>,<strJunlFname> ...
'             p:<intNo>,<intJunl>,<data file>,<hide image>,<disp image>,<strHideSnd>,<strDispSnd> ...
'==========================================================================================================
Module WorkWriter

    Sub Main(ByVal args() As String)
        Dim srJunl As New SortedList
        Dim srDatas As New SortedList
        For Each strArg As String In args.Skip(1)
            Dim f() As String = strArg.Substring(2).Split(","c)
            If strArg.StartsWith("j:") Then
                srJunl.Add(CInt(f(0)), New clsJunlTyp With {.intNo = CInt(f(0)), .strJunl = f(1), .strJunlFname = f(2)})
            Else
                Dim EnginDat As New clsEnginTyp With {.intNo = CInt(f(0)), .intJunl = CInt(f(1)), _
                    .imgHIDE = New Bitmap(f(3)), .imgDISP = New Bitmap(f(4)), .strHideSnd = f(5), .strDispSnd = f(6)}
                EnginDat.recClip = New Rectangle(Point.Empty, EnginDat.imgHIDE.Size)
                If Not srDatas.Contains(f(2)) Then srDatas.Add(f(2), New SortedList)
                CType(srDatas(f(2)), SortedList).Add(EnginDat.intNo, EnginDat)
            End If
        Next
        Directory.CreateDirectory(args(0))
        srDatas.Add("JUNL.JNL", srJunl)
        For Each oDic As DictionaryEntry In srDatas
            Using fs As New FileStream(Path.Combine(args(0), oDic.Key), FileMode.Create)
                Call New BinaryFormatter().Serialize(fs, oDic.Value)
            End Using
        Next
    End Sub

End Module
