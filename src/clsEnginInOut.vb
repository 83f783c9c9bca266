Option Explicit On
Imports System.IO
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.Windows.Forms

''' <summary>
''' Moves entries out of the serialized .DAT files in the Work folder into one serialized SortedList
''' per JUNL record under the img folder. The JUNL table in Work\JUNL.JNL picks each entry's target
''' file. InOutDataFiles is the only public entry point and runs the private steps in a fixed order,
''' handing results on through the private fields. GetJunlFile fills prsrWkJunl, GetFileList fills
''' prstrFileList, ReadData fills prsrWkData from that list, Furiwake reads both tables, and
''' ReNameWork walks the list again.
''' </summary>
Public Class clsEnginInOut
    ''' <summary>
    ''' Input folder under Application.StartupPath; it must hold JUNL.JNL and at least one .DAT
    ''' file, or the run fails.
    ''' </summary>
    Private Const prConWork As String = "Work"                                          'WorkDir.
    ''' <summary>
    ''' Output folder under Application.StartupPath; it receives a copy of JUNL.JNL and one file per
    ''' JUNL record, named by clsJunlTyp.strJunlFname. Nothing here creates it, so the copy and the
    ''' writes need it to exist already.
    ''' </summary>
    Private Const prConImg As String = "img"                                            'ImgDir.
    ''' <summary>
    ''' The same file name is read from Work and written to img.
    ''' </summary>
    Private Const prConJunl As String = "JUNL.JNL"                                      'JNLFile.
    ''' <summary>
    ''' Despite the prefix this is a plain field; GetFileList appends it to "*" to build the search
    ''' pattern "*.DAT", and its text also appears in the no-files error message.
    ''' </summary>
    Private prConImgName As String = ".DAT"                                             'EnginDatFile.


    '==========================================================================================================
    '戻値：成否(True=OK/False=NG)
    '機能：ワークデータシリアライズ→JNL毎にシリアライズ
    '引数：なし
    '備考：	Serialize-->
    '==========================================================================================================
    '---------------------------------------------
    'JUNL control table.
    '---------------------------------------------
    Private prsrWkJunl As SortedList                                                    'SortedList(,).
    '---------------------------------------------
    'Files of Work.
    '---------------------------------------------
    Private prstrFileList() As String                                                   'FileList.
    '---------------------------------------------
    'Data of Work.
    '---------------------------------------------
    Private prsrWkData() As SortedList                                                  'SortedList().
    '---------------------------------------------
    'Error message.
    '---------------------------------------------
    Private pvErrMsg As String                                                          'ErrorMessage.

    '==========================================================================================================
    'Error message - Property
    '==========================================================================================================
    Public ReadOnly Property GetErrMsg() As String
        Get
            ' Holds the reason for the last failure. InOutDataFiles clears it on entry and, for a
            ' failing step, puts a stage label in front of that step's own message, so it is empty
            ' after a successful run.
            Return pvErrMsg
        End Get
    End Property

    '==========================================================================================================
    'Enter In/Out Data files.
    '==========================================================================================================
    Public Function InOutDataFiles() As Boolean
        '-------------------------------------------------------------------------------
        '　GetJunlFile					：JUNLシリアライズファイル読込名前解釈処理
        '　GetFileList					：Workフォルダ配下の取込ファイルリスト取得処理
        '　ReadData						：シリアライズファイル情報をオブジェクト配列へ読込処理
        '　Furiwake						：Serialize + JNL(GUID)別に出力
        '　ReNameWork(Old)				：入力し終わったWorkファイルをOld編集する
        '-------------------------------------------------------------------------------
        Dim bRet As Boolean = False                                                     'Method return.
        ' Full path of Work\JUNL.JNL, the copy source.
        Dim strFMEI As String = ""
        ' Full path of img\JUNL.JNL, the copy destination.
        Dim sTmp As String = ""

        ' Each step sits inside the previous one's success branch, so it runs only when the
        ' previous step returned True; the first failure sets the labelled message and stops the
        ' chain with Exit Try. Each step catches its own exceptions, returns False and leaves the
        ' message in pvErrMsg.
        Try
            '---------------------------------------------
            'Initialize.
            '---------------------------------------------
            pvErrMsg = ""                                                               'ErrorMessage.
            '---------------------------------------------------------------------------
            '(1) Read JUNL.JNL SerializeFiles to Junl SortedList table,and check.
            '---------------------------------------------------------------------------
            If Me.GetJunlFile(prsrWkJunl) = True Then
                '-----------------------------------------------------------------------
                'Copy to img Directory.
                '-----------------------------------------------------------------------
                strFMEI = Application.StartupPath & "\" & prConWork & "\" & prConJunl
                sTmp = Application.StartupPath & "\" & prConImg & "\" & prConJunl
                ' Overwrite is allowed, so a copy from an earlier run is replaced. The copy
                ' happens before any .DAT file is read, so img\JUNL.JNL is refreshed even when a
                ' later step fails.
                File.Copy(strFMEI, sTmp, True)

                '-----------------------------------------------------------------------
                '(2) Get Work-File List.
                '-----------------------------------------------------------------------
                If Me.GetFileList(prConWork) = True Then
                    '-------------------------------------------------------------------
                    '(3) Read Work-Ent_Data Serialize-Files.
                    '-------------------------------------------------------------------
                    If Me.ReadData(prsrWkData) = True Then
                        '---------------------------------------------------------------
                        '(4) Branch Furiwake_procces to  Serialization( by GUID).
                        '---------------------------------------------------------------
                        If Me.Furiwake() = True Then
                            '-----------------------------------------------------------
                            '(5)ReName Work_File to OLD.
                            '-----------------------------------------------------------
                            If Me.ReNameWork() = True Then
                                ' True only after all five steps succeed.
                                bRet = True                                 'Result = True.
                                Exit Try
                            Else
                                '-------------------------------------------------------
                                'Error.
                                '-------------------------------------------------------
                                pvErrMsg = "Workファイルリネーム時エラー : " & pvErrMsg
                                ' Renaming goes file by file, so files handled before the failing
                                ' one already carry .OLD; all per-JUNL files in img were written
                                ' by then.
                                Exit Try
                            End If
                            '-----------------------------------------------------------
                        Else
                            '-----------------------------------------------------------
                            'Error.
                            '-----------------------------------------------------------
                            pvErrMsg = "Workファイルジャンル振り分け時エラー : " & pvErrMsg
                            ' Entries written before the failure stay in the img files and no Work
                            ' file is renamed, so a later run reads the same .DAT files again.
                            ' Entries already stored are then replaced under their intNo key
                            ' rather than added twice.
                            Exit Try
                        End If
                        '---------------------------------------------------------------
                    Else
                        '---------------------------------------------------------------
                        'Error.
                        '---------------------------------------------------------------
                        pvErrMsg = "Workファイル読込時エラー : " & pvErrMsg
                        ' Reached when any .DAT file cannot be opened or does not deserialize to a
                        ' SortedList; by then only the JUNL.JNL copy has been written to img.
                        Exit Try
                    End If
                    '-------------------------------------------------------------------
                Else
                    '-------------------------------------------------------------------
                    'Error.
                    '-------------------------------------------------------------------
                    pvErrMsg = "Workファイル一覧読込時エラー : " & pvErrMsg
                    ' The message from GetFileList is the missing-folder text, the no-.DAT-files
                    ' text, or an exception message.
                    Exit Try
                End If
                '-----------------------------------------------------------------------
            Else
                '-------------------------------------------------------------------
                'Error.
                '-------------------------------------------------------------------
                pvErrMsg = "ジャンルファイル読込時エラー : " & pvErrMsg
                ' Reached when Work\JUNL.JNL is missing or unreadable; no other file has been
                ' touched.
                Exit Try
            End If
            '---------------------------------------------------------------------------
        Catch ex As System.Exception
            ' Only code outside the steps' own handlers lands here, such as File.Copy failing when
            ' the img folder is missing; this message gets no stage label.
            pvErrMsg = ex.Message
            Exit Try
        Finally

        End Try
        Return bRet
    End Function

    '==========================================================================================================
    '戻値：成否(True=OK/False=NG)
    '機能：処理済Workファイルのリネーム処理
    '   ：Scr."Work\*.dat"-->"Work\*.dat.old"
    '引数：なし
    '備考：なし
    '==========================================================================================================
    Private Function ReNameWork() As Boolean
        Dim bRet As Boolean = False                                                     'Method return.
        Dim i As Integer = 0                                                            'Counter.

        Try
            '   Change file name.
            For i = 0 To UBound(prstrFileList)
                '-----------------------------------------------------------------------
                'Rename src to dst, in place of the dst of an earlier run.
                '-----------------------------------------------------------------------
                If File.Exists(prstrFileList(i) & ".OLD") = True Then
                    ' Rename fails when the target name already exists, so a leftover .OLD from an
                    ' earlier run of the same file name is removed first.
                    File.Delete(prstrFileList(i) & ".OLD")
                End If
                ' Uses the full paths gathered by GetFileList; for example Work\a.DAT becomes
                ' Work\a.DAT.OLD, which no longer matches "*.DAT", so the next run skips it.
                Rename(prstrFileList(i), prstrFileList(i) & ".OLD")
            Next
            ' Reached only when every listed file was renamed.
            bRet = True                                                                 '--> Success.
            Exit Try
        Catch ex As Exception
            ' An exception stops the loop, leaving earlier files renamed and later ones untouched.
            pvErrMsg = ex.Message
            Exit Try
        Finally
        End Try
        Return bRet
    End Function

    '==========================================================================================================
    '戻値：成否(True=OK/False=NG)
    '機能：Serialize + JNL(GUID)別に出力
    '引数：なし
    '==========================================================================================================
    Private Function Furiwake() As Boolean
        Dim bRet As Boolean = False                                                     'Method return.
        ' One stream variable is reused for every open; it is closed after each use and again in
        ' Finally for the case where an exception leaves it open.
        Dim fs As FileStream                                                            'File stream.
        Dim oDic As DictionaryEntry                                                     'Dictionaryエントリ(For obj).
        Dim i As Integer = 0                                                            'Counter.
        Dim JunlFname As String = ""                                                    'Junl FileName.
        Dim strFMEI As String = ""                                                      'File name including full path.
        ' Holds the per-JUNL table being updated; it is rebuilt from disk for every entry rather
        ' than kept across entries.
        Dim srWkTbl As SortedList = Nothing                                             'SortedList().
        ' One formatter serves all reads and writes in this method.
        Dim bf As BinaryFormatter = New BinaryFormatter()                               'シリアライザ

        ' Starting at Nothing lets Finally tell whether any stream was opened.
        fs = Nothing
        Try
            '-----------------------------------------------------------------------
            'Loop of file count.
            '-----------------------------------------------------------------------
            For i = 0 To UBound(prsrWkData)
                '-------------------------------------------------------------------
                'Loop of data table.
                '-------------------------------------------------------------------
                For Each oDic In prsrWkData(i)
                    '---------------------------------------------------------------
                    Dim TmpTyp As clsEnginTyp = CType(oDic.Value, clsEnginTyp)
                    ' Each value must be a clsEnginTyp, or the cast above throws. The JUNL record
                    ' is looked up by the entry's intJunl key; with no matching key the SortedList
                    ' indexer yields Nothing, reading strJunlFname on the following line throws,
                    ' and the method returns False.
                    Dim TmpJunl As clsJunlTyp = CType(prsrWkJunl(TmpTyp.intJunl), clsJunlTyp)

                    '---------------------------------------------------------------
                    'Create File name.
                    '---------------------------------------------------------------
                    JunlFname = TmpJunl.strJunlFname
                    ' Each entry opens, reads and rewrites its target file on its own. Three
                    ' entries for the same JUNL record therefore read and rewrite that file three
                    ' times, each pass adding to what the previous one saved.
                    strFMEI = Application.StartupPath & "\" & prConImg & "\" & JunlFname
                    '---------------------------------------------------------------
                    If File.Exists(strFMEI) = True Then
                        '-----------------------------------------------------------
                        'Exist file.
                        '-----------------------------------------------------------
                        If srWkTbl Is Nothing = False Then
                            ' Empties the table kept from the previous entry; that table was
                            ' already saved, so nothing is lost.
                            srWkTbl.Clear()
                        End If
                        srWkTbl = Nothing
                        ' This empty table is replaced right away by the deserialized one.
                        srWkTbl = New SortedList                                    'Create a SortedList Table Object.
                        '-----------------------------------------------------------
                        'Read from file.
                        fs = New FileStream(strFMEI, FileMode.Open, FileAccess.Read) 'Create a File Stream Object.
                        ' The file must hold a serialized SortedList, or the cast throws and the
                        ' method returns False.
                        srWkTbl = CType(bf.Deserialize(fs), SortedList)             'Read of obj.
                        ' The read stream is closed before the same file is reopened for writing.
                        fs.Close()                                                  'Close the Serailize file.

                        'Add data to table.
                        srWkTbl(TmpTyp.intNo) = TmpTyp                              'Replaces one added by an earlier run.
                        '-----------------------------------------------------------
                        'Save to file.
                        fs = New FileStream(strFMEI, FileMode.OpenOrCreate, FileAccess.Write)  'Create a File Stream Object.
                        'Write of junl.
                        bf.Serialize(fs, srWkTbl)                                   'Write of Junl.
                        ' The whole table, old entries plus this one, is written back.
                        fs.Close()                                                  'Close the Serailize file.
                        '-----------------------------------------------------------
                    Else
                        '-----------------------------------------------------------
                        'Not Exist file.
                        '-----------------------------------------------------------
                        If srWkTbl Is Nothing = False Then
                            srWkTbl.Clear()
                        End If
                        srWkTbl = Nothing
                        ' First entry for this JUNL record: the table starts with only this entry,
                        ' under key intNo.
                        srWkTbl = New SortedList                                    'Create a SortedList Table Object.
                        '-----------------------------------------------------------
                        'Add data to table.
                        srWkTbl.Add(TmpTyp.intNo, TmpTyp)
                        '-----------------------------------------------------------
                        'Save to file.
                        fs = New FileStream(strFMEI, FileMode.OpenOrCreate, FileAccess.Write)  'Create a File Stream Object.
                        'Write of junl.
                        bf.Serialize(fs, srWkTbl)                                   'Write of Junl.
                        ' Creates the file; later entries for the same record take the
                        ' existing-file branch above.
                        fs.Close()                                                  'Close the Serailize file.
                    End If
                    '---------------------------------------------------------------
                Next
                '-------------------------------------------------------------------
            Next
            '-----------------------------------------------------------------------
            bRet = True
            ' Reached only after every entry of every file was written.
            Exit Try

        Catch ex As Exception
            ' Files written before the exception keep their new content.
            pvErrMsg = ex.Message
            Exit Try
        Finally
            If fs Is Nothing = False Then
                ' Closes a stream left open by an exception between its open and its close.
                fs.Close()
            End If
        End Try
        Return bRet
    End Function

    '==========================================================================================================
    '戻値：成否(True=OK/False=NG) 
    '機能：ジャンルシリアライズファイルをテーブルへ読込処理
    '引数：[ref]psrJunl	：ジャンル管理テーブル
    '備考：なし
    '==========================================================================================================
    Private Function GetJunlFile(ByRef psrJunl As SortedList) As Boolean
        Dim bRet As Boolean = False                                                     'Method return.
        Dim strFMEI As String = ""                                                      'File name including full path.
        Dim fs As FileStream                                                            'File stream.
        Dim bf As BinaryFormatter = New BinaryFormatter()                               'シリアライザ

        ' Nothing marks that no stream is open yet, for the check in Finally.
        fs = Nothing

        Try
            '---------------------------------------------------------------------------
            '   Read the JUNL file of the Work directory.
            '---------------------------------------------------------------------------
            strFMEI = Application.StartupPath & "\" & prConWork & "\" & prConJunl
            '-----------------------------------------------------------------------
            'Create a table Object.
            '-----------------------------------------------------------------------
            If psrJunl Is Nothing = False Then
                ' Empties any table from an earlier call before the reference is replaced.
                psrJunl.Clear()
            End If
            psrJunl = Nothing

            ' Replaced at once by the deserialized table.
            psrJunl = New SortedList                                                    'Create a SortedList Table Object.
            '----------------------------------------------------
            'Read from file.
            fs = New FileStream(strFMEI, FileMode.Open, FileAccess.Read)                'Create a File Stream Object.
            ' The parameter is ByRef, so the caller's prsrWkJunl now refers to the table read from
            ' the file. Furiwake later indexes it by each entry's intJunl and casts the values to
            ' clsJunlTyp.
            psrJunl = CType(bf.Deserialize(fs), SortedList)                             'Read of obj.
            fs.Close()                                                                  'Close the Serailize file.
            bRet = True
            Exit Try

        Catch ex As System.Exception
            ' A missing file, a read error, or content that is not a SortedList all end here with
            ' False.
            pvErrMsg = ex.Message
            Exit Try
        Finally
            ' Closes the stream when an exception came after it was opened.
            If fs Is Nothing = False Then
                fs.Close()
            End If
        End Try
        Return bRet
    End Function
    '==========================================================================================================
    '戻値：成否(True=OK/False=NG)
    '機能：シリアライズファイル情報をオブジェクト配列へ読込処理
    '引数：psrTbl()	：SortedListのオブジェクト配列
    '備考：なし
    '==========================================================================================================
    Private Function ReadData(ByRef psrTbl() As SortedList) As Boolean
        Dim bRet As Boolean = False                                                     'Method return.
        Dim fs As FileStream                                                            'File stream.
        Dim i As Integer = 0                                                            'Counter.
        Dim bf As BinaryFormatter = New BinaryFormatter()                               'シリアライザ

        fs = Nothing

        Try
            psrTbl = Nothing
            ' Needs GetFileList to have run first, since the array gets one slot per listed file;
            ' for three files UBound is 2 and slots 0 to 2 are created, each index matching the
            ' file list.
            ReDim psrTbl(UBound(prstrFileList))                                         'ReDimension.
            For i = 0 To UBound(psrTbl)
                '-----------------------------------------------------------------------
                If psrTbl(i) Is Nothing = False Then
                    psrTbl(i).Clear()
                End If

                '-----------------------------------------------------------------------
                'Read from file.
                psrTbl(i) = Nothing
                psrTbl(i) = New SortedList                                              'Create a SortedList Table Object.
                ' Opens each listed .DAT file by the full path from GetFileList.
                fs = New FileStream(prstrFileList(i), FileMode.Open, FileAccess.Read)
                ' Each file must hold a serialized SortedList whose values are clsEnginTyp, which
                ' Furiwake casts later; the keys of this table are never read.
                psrTbl(i) = CType(bf.Deserialize(fs), SortedList)                       'Read of SortedList.
                fs.Close()                                                              'Close the Serailize file.
            Next
            ' Reached only when every file was read; one bad file fails the whole step.
            bRet = True
            Exit Try
        Catch ex As System.Exception
            pvErrMsg = ex.Message
            Exit Try
        Finally
            ' Closes the stream when an exception came after it was opened.
            If fs Is Nothing = False Then
                fs.Close()
            End If
        End Try
        Return bRet
    End Function

    '==========================================================================================================
    '戻値：成否(True=OK/False=NG)
    '機能：Workフォルダ配下の取込ファイルリスト取得処理
    '引数：pstrFpath　：Subdirectory
    '==========================================================================================================
    Private Function GetFileList(ByVal pstrFpath As String) As Boolean
        Dim bRet As Boolean = False                                                     'Method return.
        Dim strFPath As String = ""                                                     'Directory c/w subdirectory.
        Dim strWork As String = ""                                                      'Work Working Variavle.
        Dim i As Integer = 0                                                            'Counter.

        Try
            ' Cleared so a list from an earlier call is not reused, and so the Nothing test below
            ' detects a folder with no matching files.
            prstrFileList = Nothing

            ' pstrFpath is a folder name relative to the startup folder.
            strFPath = Application.StartupPath & "\" & pstrFpath
            If IO.Directory.Exists(strFPath) = False Then
                ' A missing folder returns False with this message set, without raising.
                pvErrMsg = strFPath & " フォルダが存在しません"
                Exit Try
            End If
            ' GetFiles returns full paths, which ReadData and ReNameWork use as they are.
            For Each strWork In IO.Directory.GetFiles(strFPath, "*" & prConImgName)     'File loop.
                i = i + 1                                                               'Count up.
                ' The array grows by one per file while keeping earlier entries; after three files
                ' i is 3 and the bounds are 0 to 2.
                ReDim Preserve prstrFileList(i - 1)                                     'redimension.
                prstrFileList(i - 1) = strWork                                          'Copy file.
            Next
            '-----------------------------------------------------------------------
            If prstrFileList Is Nothing = True Then
                ' With no matching file the array is still Nothing, and the later steps need at
                ' least one entry, so the step fails here.
                pvErrMsg = prConImgName & " ファイルが存在しません"
                Exit Try
            Else
                bRet = True
                Exit Try
            End If

        Catch ex As Exception
            pvErrMsg = ex.Message
            Exit Try
        Finally

        End Try
        Return bRet
    End Function
End Class

'==========================================================================================================
'エンタリンクラス【clsEnginTyp】を定義する
'==========================================================================================================
<Serializable()> Public Class clsEnginTyp
    ''' <summary>
    ''' Key under which Furiwake stores the entry in its per-JUNL table; an entry with the same
    ''' number replaces the stored one when the file already exists.
    ''' </summary>
    Public intNo As Integer                                                             'Entリン_No.
    '-----------------------------------------------------
    Public intJunl As Integer                                                           'JUNL_No(GUID).
    Public recClip As Rectangle                                                         'Clip 範囲.
    ''' <summary>
    ''' Both images are serialized inside the entry, so every rewrite of an img file writes all of
    ''' its stored images again.
    ''' </summary>
    Public imgHIDE As Bitmap                                                            'Hide image.
    Public imgDISP As Bitmap                                                            'Show image.
    ''' <summary>
    ''' Stored only as a file name string; no sound is loaded here.
    ''' </summary>
    Public strHideSnd As String                                                         'Hide 音声FileName(Buffer).
    Public strDispSnd As String                                                         'Show 音声FileName(Buffer).

End Class

'==========================================================================================================
'ジャンル管理クラス【clsJunlTyp】を定義する
'==========================================================================================================
<Serializable()> Public Class clsJunlTyp
    Public intNo As Integer                                                             'JUNL_NO.
    '----------------------------------------------------------------------------------
    Public strJunl As String                                                            'Junl(GUID).
    ''' <summary>
    ''' File name, relative to the img folder, of the table that collects every entry whose intJunl
    ''' selects this record.
    ''' </summary>
    Public strJunlFname As String                                                       'Junl_Filename(GUID) for XML.
End Class
