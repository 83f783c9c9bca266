Option Strict On
Option Explicit On
Imports System.Runtime.Serialization.Formatters.Binary
''' <summary>
''' Keeps a list of data files from the img folder beside the program and loads one file at a time
''' into a SortedList of clsEnginTyp entries. It steps forward or backward through those entries in
''' stored or shuffled order, and moves to the next or previous file at either end. Init or ReInit
''' must return True before NextData or PresrvData is called, and Finaly releases the loaded data.
''' </summary>
Public Class clsEnginCtrl
    'ファイル管理
    'データ数、ファイル数を管理する
    Private prstrFileList() As String 'データファイル名一覧
    ''' <summary>
    ''' Index in prstrFileList of the loaded file. It is set to -1 before the first NextFile call so
    ''' that NextFile's increment lands on 0.
    ''' </summary>
    Private printFileList As Integer  '表示中のデータ
    'データメモリー
    Private printDataMem() As Integer '表示データ順
    ''' <summary>
    ''' Position within printDataMem. A value of -1 means nothing is shown yet, so the next NextData
    ''' call shows element 0.
    ''' </summary>
    Private printNowDataMem As Integer '表示中のデータの順番
    ''' <summary>
    ''' Ordering passed to the last WideMem call, kept so that a change of file applies the same
    ''' ordering again.
    ''' </summary>
    Private printRandm As Integer '表示データ順の指定(1=ランダム)
    'データ本体
    Private prSrList As SortedList
    ''' <summary>
    ''' Contents of JUNL.JNL, loaded by Init and returned by GetJunlList. ReInit does not reload it.
    ''' </summary>
    Private prSrJUNL As SortedList
    Private prConImgPath As String = "img"
    Private prConImgName As String = ".DAT"

    Public Function GetPrSrList() As SortedList
        Return prSrList
    End Function
    Public Function GetJunlList() As SortedList
        Return prSrJUNL
    End Function
    ''' <summary>
    ''' Loads JUNL.JNL, lists the *.DAT files, loads the first one and builds the order unshuffled.
    ''' Each step runs only if the one before returned True, so a missing journal, a missing folder
    ''' or no matching files gives False.
    ''' </summary>
    Public Function Init() As Boolean
        Dim bRtn As Boolean = False
        Dim pbNflg As Boolean = False
        Try
            If (GetJunlFile()) Then
                If GetFileList("*" & prConImgName) Then
                    printFileList = -1
                    If NextFile(pbNflg) Then
                        If WideMem(0) Then
                            ' WideMem leaves the position at 0, and resetting it to -1 makes the
                            ' first NextData call show entry 0 rather than entry 1.
                            printNowDataMem = -1
                            bRtn = True
                        End If
                    End If
                End If
            End If

        Catch ex As Exception

        Finally

        End Try
        Return bRtn
    End Function
    ''' <summary>
    ''' Works like Init but skips the journal file. It uses pstrJunlFile as the search pattern
    ''' inside the img folder and applies the given ordering, where 0 keeps stored order and any
    ''' other value shuffles.
    ''' </summary>
    Public Function ReInit(ByVal pstrJunlFile As String, ByVal pintRand As Integer) As Boolean
        Dim bRtn As Boolean = False
        Dim pbNflg As Boolean = False
        Try
            If GetFileList(pstrJunlFile) Then
                printFileList = -1
                If NextFile(pbNflg) Then
                    If WideMem(pintRand) Then
                        printNowDataMem = -1
                        bRtn = True
                    End If
                End If
            End If

        Catch ex As Exception

        Finally

        End Try
        Return bRtn
    End Function
    ''' <summary>
    ''' Drops the file list, the order and the loaded entries, and leaves prSrJUNL as it is.
    ''' </summary>
    Public Function Finaly() As Boolean
        Dim bRtn As Boolean = False
        Try
            prstrFileList = Nothing
            printDataMem = Nothing
            If Not prSrList Is Nothing Then
                prSrList.Clear()
            End If
            prSrList = Nothing
            bRtn = True
        Catch ex As Exception

        Finally

        End Try
        Return bRtn
    End Function
    ''' <summary>
    ''' Advances one entry and returns its clip rectangle, both bitmaps and both sound strings
    ''' through the ByRef arguments. Past the last entry it loads the next file, wrapping to the
    ''' first, and WideMem then restarts the position at 0. Returns False if the file cannot be
    ''' loaded or if any step throws, for example when called before Init.
    ''' </summary>
    Public Function NextData(ByRef pBflg As Boolean, ByRef pRect As Rectangle, ByRef pBMPhide As Bitmap, ByRef pBMPdisp As Bitmap, ByRef pstrHideSnd As String, ByRef pstrDispSnd As String) As Boolean
        Dim bRtn As Boolean
        Try
            printNowDataMem = printNowDataMem + 1
            If printNowDataMem > UBound(printDataMem) Then
                If NextFile(pBflg) = False Then
                    Return bRtn
                End If
                WideMem(printRandm)
            End If
            Dim EnginDat As clsEnginTyp
            ' The keys come from WideMem as intNo values. A missing key yields Nothing, the field
            ' access then throws, and the method returns False.
            EnginDat = CType(prSrList.Item(printDataMem(printNowDataMem)), clsEnginTyp)
            pRect = EnginDat.recClip
            pBMPhide = EnginDat.imgHIDE
            pBMPdisp = EnginDat.imgDISP
            pstrHideSnd = EnginDat.strHideSnd
            pstrDispSnd = EnginDat.strDispSnd
            bRtn = True
        Catch ex As Exception

        End Try
        Return bRtn
    End Function
    ''' <summary>
    ''' Mirrors NextData in reverse: it steps back, and before the first entry it loads the previous
    ''' file, wrapping to the last file.
    ''' </summary>
    Public Function PresrvData(ByRef pBflg As Boolean, ByRef pRect As Rectangle, ByRef pBMPhide As Bitmap, ByRef pBMPdisp As Bitmap, ByRef pstrHideSnd As String, ByRef pstrDispSnd As String) As Boolean
        Dim bRtn As Boolean
        Try
            printNowDataMem = printNowDataMem - 1
            If printNowDataMem < LBound(printDataMem) Then
                If PresrvFile(pBflg) = False Then
                    Return bRtn
                End If
                WideMem(printRandm)
                ' WideMem resets the position to 0, so this line is what lands on the last entry
                ' of the file just loaded.
                printNowDataMem = UBound(printDataMem)
            End If
            Dim EnginDat As clsEnginTyp
            EnginDat = CType(prSrList.Item(printDataMem(printNowDataMem)), clsEnginTyp)
            pRect = EnginDat.recClip
            pBMPhide = EnginDat.imgHIDE
            pBMPdisp = EnginDat.imgDISP
            pstrHideSnd = EnginDat.strHideSnd
            pstrDispSnd = EnginDat.strDispSnd
            bRtn = True
        Catch ex As Exception

        End Try
        Return bRtn
    End Function
    ''' <summary>
    ''' Rebuilds printDataMem from the prSrList entries in key order. With pintRandm 0 that key
    ''' order is kept. Otherwise each slot draws random indexes until it finds one whose row-2 flag
    ''' in strWorks is still "0", so every entry appears exactly once. With 3 entries, draws of 1,
    ''' 1, 0, 2 give the order 1, 0, 2, and the repeated 1 is skipped.
    ''' </summary>
    Public Function WideMem(ByVal pintRandm As Integer) As Boolean
        Dim bRtn As Boolean = False
        Try
            printRandm = pintRandm
            Dim idic As IDictionaryEnumerator
            Dim EnginDat As clsEnginTyp
            Dim strDats(,) As String = Nothing
            Dim strWorks(,) As String = Nothing
            Dim intDats As Integer
            strDats = Nothing
            ' Row 0 holds intNo and row 1 holds intJunl as text, one column per entry.
            ReDim strDats(1, prSrList.Count - 1)
            idic = prSrList.GetEnumerator
            intDats = 0
            Do While idic.MoveNext
                EnginDat = CType(idic.Value, clsEnginTyp)
                strDats(0, intDats) = EnginDat.intNo.ToString
                strDats(1, intDats) = EnginDat.intJunl.ToString
                intDats = intDats + 1
            Loop
            Dim i As Integer
            i = 0
            strWorks = Nothing
            For intDats = 0 To UBound(strDats, 2)
                ' Row 2 is the shuffle's "already placed" flag and starts at "0".
                ReDim Preserve strWorks(2, i)
                strWorks(0, i) = strDats(0, intDats)
                strWorks(1, i) = strDats(1, intDats)
                strWorks(2, i) = "0"
                i = i + 1
            Next
            printDataMem = Nothing
            ReDim printDataMem(UBound(strWorks, 2))
            If pintRandm = 0 Then
                For intDats = 0 To UBound(strWorks, 2)
                    printDataMem(intDats) = CType(strWorks(0, intDats), Integer)
                Next
            Else
                Dim j As Integer
                i = 0
                Dim rndd As Random = New Random
                Do Until i > UBound(strWorks, 2)
                    ' The upper limit of Random.Next is exclusive, so the +1 makes the last column
                    ' reachable.
                    j = rndd.Next(0, UBound(strWorks, 2) + 1)
                    If strWorks(2, j) = "0" Then
                        printDataMem(i) = CType(strWorks(0, j), Integer)
                        strWorks(2, j) = "1"
                        i = i + 1
                    End If
                Loop
                rndd = Nothing
            End If
            printNowDataMem = 0
            strDats = Nothing
            strWorks = Nothing
            bRtn = True
        Catch ex As Exception

        Finally

        End Try
        Return bRtn
    End Function

    ''' <summary>
    ''' Moves to the next file index, wrapping past the end to 0 (with 3 files, 2 becomes 0). It
    ''' then replaces prSrList with the SortedList deserialized from that file. On failure the index
    ''' stays advanced, prSrList may be left as an empty new list, and pbNflg is not set.
    ''' </summary>
    Private Function NextFile(ByRef pbNflg As Boolean) As Boolean
        Dim bRtn As Boolean = False
        Dim bnFormatter As New BinaryFormatter
        Dim fsSr As System.IO.FileStream = Nothing
        'dataを読み込むファイルを開く
        Try
            printFileList = printFileList + 1
            If printFileList > UBound(prstrFileList) Then
                printFileList = 0
            End If
            If Not prSrList Is Nothing Then
                prSrList.Clear()
            End If
            prSrList = Nothing
            prSrList = New SortedList()
            'データをファイルから読み出す
            fsSr = New System.IO.FileStream(prstrFileList(printFileList), System.IO.FileMode.Open, System.IO.FileAccess.Read)
            prSrList = CType(bnFormatter.Deserialize(fsSr), SortedList)
            'ファイルを閉じる
            fsSr.Close()
            pbNflg = True
            bRtn = True
        Catch ex As Exception

        Finally
            If Not fsSr Is Nothing Then
                fsSr.Close()
            End If
        End Try
        Return bRtn
    End Function
    ''' <summary>
    ''' Works like NextFile but moves to the previous index, wrapping below 0 to the last file (with
    ''' 3 files, 0 becomes 2).
    ''' </summary>
    Private Function PresrvFile(ByRef pbNflg As Boolean) As Boolean
        Dim bRtn As Boolean = False
        Dim bnFormatter As New BinaryFormatter
        Dim fsSr As System.IO.FileStream = Nothing
        'dataを読み込むファイルを開く
        Try
            printFileList = printFileList - 1
            If printFileList < LBound(prstrFileList) Then
                printFileList = UBound(prstrFileList)
            End If
            If Not prSrList Is Nothing Then
                prSrList.Clear()
            End If
            prSrList = Nothing
            prSrList = New SortedList()
            'データをファイルから読み出す
            fsSr = New System.IO.FileStream(prstrFileList(printFileList), System.IO.FileMode.Open, System.IO.FileAccess.Read)
            prSrList = CType(bnFormatter.Deserialize(fsSr), SortedList)
            'ファイルを閉じる
            fsSr.Close()
            pbNflg = True
            bRtn = True
        Catch ex As Exception

        Finally
            If Not fsSr Is Nothing Then
                fsSr.Close()
            End If
        End Try
        Return bRtn
    End Function
    ''' <summary>
    ''' Fills prstrFileList with the full paths of files in the img folder under the startup path
    ''' that match pstrFile. Returns False when the folder is missing or nothing matches, and the
    ''' list is then left as Nothing.
    ''' </summary>
    Private Function GetFileList(ByVal pstrFile As String) As Boolean
        Dim bRtn As Boolean = False
        Dim strRdir As String = ""
        Dim strFdir As String = ""
        Dim intCDir As Integer = 0

        Try
            prstrFileList = Nothing
            strRdir = Application.StartupPath & "\" & prConImgPath
            If System.IO.Directory.Exists(strRdir) Then
                For Each strFdir In System.IO.Directory.GetFiles(strRdir, pstrFile)
                    intCDir = intCDir + 1
                    ' Grows the array by one for each match, so its length equals the match count.
                    ReDim Preserve prstrFileList(intCDir - 1)
                    prstrFileList(intCDir - 1) = strFdir
                Next
                If Not prstrFileList Is Nothing Then
                    bRtn = True
                End If
            End If
        Catch ex As Exception

        Finally

        End Try
        Return bRtn
    End Function
    ''' <summary>
    ''' Loads the fixed file img\JUNL.JNL into prSrJUNL. If the file does not exist it returns False
    ''' at once and leaves the previous contents untouched.
    ''' </summary>
    Private Function GetJunlFile() As Boolean
        Dim bRtn As Boolean = False
        Dim bnFormatter As New BinaryFormatter
        Dim fsSr As System.IO.FileStream = Nothing
        'dataを読み込むファイルを開く

        Dim strRdir As String = ""

        Try
            strRdir = Application.StartupPath & "\img\JUNL.JNL"
            If System.IO.File.Exists(strRdir) = False Then
                Return bRtn
            End If
            If Not prSrJUNL Is Nothing Then
                prSrJUNL.Clear()
            End If
            prSrJUNL = Nothing
            prSrJUNL = New SortedList()
            'データをファイルから読み出す
            fsSr = New System.IO.FileStream(strRdir, System.IO.FileMode.Open, System.IO.FileAccess.Read)
            prSrJUNL = CType(bnFormatter.Deserialize(fsSr), SortedList)
            'ファイルを閉じる
            fsSr.Close()
            bRtn = True
        Catch ex As Exception

        Finally
            If Not fsSr Is Nothing Then
                fsSr.Close()
            End If
        End Try
        Return bRtn
    End Function
End Class
