''' <summary>
''' Drives a picture-reveal screen. A clsEnginCtrl instance hands over each item as a hidden image,
''' a revealed image, a rectangle and two sound file names, and the form copies these into its
''' fields and passes the image and rectangle to pbDraw. Moving the mouse into the centre of pbDraw
''' while the hidden image shows plays one sound, and a click swaps in the revealed image and plays
''' the other. The next and previous buttons fetch another item, while the genre menu items and
''' radio buttons restart the engine with ReInit and load its first item. CreateMenu must run after
''' the engine is initialised, because it builds the genre items from the engine's genre list and
''' the radio buttons pick those items by position.
''' </summary>
Public Class frmMain
    '主制御class
    Private prclsData As clsEnginCtrl

    '表示/非表示イメージ
    Private prbmpHide As Bitmap
    ''' <summary>
    ''' MouseMove checks which picture is on screen by comparing pbDraw.BackImage to prbmpDisp by
    ''' reference.
    ''' </summary>
    Private prbmpDisp As Bitmap
    'イメージ領域
    Private prrecRect As Rectangle
    '非表示時に流す音楽
    Private prstrHideSnd As String
    '表示時に流す音楽
    Private prstrDispSnd As String

    ''' <summary>
    ''' Becomes True once the hidden sound starts during the pointer's current stay inside the
    ''' central zone. It is cleared when the pointer leaves, so the sound plays once per entry
    ''' instead of restarting on every move event.
    ''' </summary>
    Private AudioFlag As Boolean = False

    'メニュー保持
    Protected MenuBtnArrayList As ArrayList = New ArrayList
    'メニューが示すファイル名
    Protected MenuFileName As SortedList = New SortedList

    ''' <summary>
    ''' 初期化
    ''' </summary>
    ''' <remarks>
    ''' 
    ''' </remarks>
    Private Sub frmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim wrkflg As Boolean

        ' The engine must exist and be initialised before NextData runs and before CreateMenu
        ' reads its genre list.
        prclsData = New clsEnginCtrl

        '初期化
        prclsData.Init()

        '最初のデータを画面に表示する
        prclsData.NextData(wrkflg, prrecRect, prbmpHide, prbmpDisp, prstrHideSnd, prstrDispSnd)
        ' The rectangle from NextData is replaced here, and after every genre change, by a fixed
        ' area at 90,25 sized 150x140. The next and previous buttons keep the engine's rectangle
        ' as returned.
        prrecRect.X = 90
        prrecRect.Y = 25
        prrecRect.Width = 150
        prrecRect.Height = 140
        pbDraw.prrecRect = prrecRect
        pbDraw.BackImage = prbmpHide

        'メニュー設定
        CreateMenu()

        '空ボタン用
        AllJunlBtn.Checked = True
        ' Setting AllJunlBtn.Checked raises CheckedChanged only if the value actually changes.
        ' When it does, SelectAllJunl runs ReInit and NextData again, which replaces the item
        ' loaded earlier in this method.
        lblMode.Text = "すべて モード"

    End Sub

    ''' <summary>
    ''' 画像マウス移動
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub pbDraw_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pbDraw.MouseMove
        Dim x1, x2, y1, y2 As Integer
        'マウス座標計算
        x1 = pbDraw.Width * 0.3
        ' The sound zone is the middle 40% in each direction. For a 300x200 box, x1=90, x2=210,
        ' y1=60 and y2=140. The Double products are rounded when they are stored in Integer.
        x2 = pbDraw.Width - pbDraw.Width * 0.3
        y1 = pbDraw.Height * 0.3
        y2 = pbDraw.Height - pbDraw.Height * 0.3


        Try
            Dim filename As String = ""

            '非表示表示音楽（別スレッドで流す）
            If pbDraw.BackImage Is prbmpDisp Then
                ' Once the revealed image is showing, hovering plays nothing.
                Return
            End If
            filename = Application.StartupPath & "\sound\" & prstrHideSnd
            If Not System.IO.File.Exists(filename) Then
                ' A missing sound file skips playback and leaves AudioFlag as it was.
                Return
            End If
            ' All four bounds are inclusive.
            If e.X >= x1 And e.X <= x2 And e.Y >= y1 And e.Y <= y2 Then
                If Not AudioFlag Then
                    My.Computer.Audio.Stop()
                    '別スレッドで再生する
                    My.Computer.Audio.Play(filename, AudioPlayMode.Background)
                    ' Playback is already running in the background, so this only pauses the UI
                    ' thread for 200 ms.
                    System.Threading.Thread.Sleep(200)
                    AudioFlag = True
                End If
            Else
                ' Leaving the zone re-arms playback for the next entry.
                AudioFlag = False
            End If
        Catch ex As System.Exception
        End Try

    End Sub

    ''' <summary>
    ''' 画面クリック
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub pbDraw_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbDraw.Click
        Dim filename As String = ""

        Try
            ' The revealed image is set before the file check, so a click reveals the picture even
            ' when the display sound does not exist. Each further click restarts the sound.
            pbDraw.BackImage = prbmpDisp
            filename = Application.StartupPath & "\sound\" & prstrDispSnd
            If Not System.IO.File.Exists(filename) Then
                Return
            End If

            'クリックした時点でサウンド停止
            My.Computer.Audio.Stop()

            '表示時音楽再生
            My.Computer.Audio.Play(filename, AudioPlayMode.Background)
            System.Threading.Thread.Sleep(200)

        Catch ex As System.Exception
        End Try


    End Sub

    ''' <summary>
    ''' 次
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNext.Click

        Dim wrkflg As Boolean

        '音楽停止
        My.Computer.Audio.Stop()

        '次へボタンを禁止
        btnNext.Enabled = False
        btnPrs.Enabled = False

        ' The rectangle from the engine is used as returned here, unlike after a genre change.
        prclsData.NextData(wrkflg, prrecRect, prbmpHide, prbmpDisp, prstrHideSnd, prstrDispSnd)
        pbDraw.prrecRect = prrecRect
        pbDraw.BackImage = prbmpHide

        '次へボタン禁止解除
        btnNext.Enabled = True
        btnPrs.Enabled = True

    End Sub
    ''' <summary>
    ''' 次
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub picNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    ''' <summary>
    ''' 戻る
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnPrs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrs.Click
        Dim wrkflg As Boolean

        '音楽停止
        My.Computer.Audio.Stop()

        '次へボタンを禁止
        btnNext.Enabled = False
        btnPrs.Enabled = False

        ' Follows the same steps as the next handler, but asks the engine for the previous item
        ' through PresrvData.
        prclsData.PresrvData(wrkflg, prrecRect, prbmpHide, prbmpDisp, prstrHideSnd, prstrDispSnd)
        pbDraw.prrecRect = prrecRect
        pbDraw.BackImage = prbmpHide

        '次へボタン禁止解除
        btnNext.Enabled = True
        btnPrs.Enabled = True

    End Sub

    ''' <summary>
    ''' 戻る
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub picPrev_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    ''' <summary>
    ''' メニューの『全て』クリック時の処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub menuJunlAll_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles menuJunlAll.Click

        SelectAllJunl()
    End Sub

    ''' <summary>
    ''' ジャンル選択処理
    ''' </summary>
    ''' <remarks></remarks>
    Protected Sub SelectAllJunl()

        Dim wrkflg As Boolean
        Dim flg As Integer = 0

        ' Clears the check on every genre item so that only the all-genres entry stays checked.
        For Each menuItem As ToolStripMenuItem In MenuBtnArrayList
            menuItem.Checked = False
        Next
        menuJunlAll.Checked = True
        lblMode.Text = "すべてモード"

        ' flg is 1 when the random menu item is checked and 0 otherwise. ReInit receives it
        ' together with the file pattern.
        If menuRandom.Checked = True Then
            flg = 1
        Else
            flg = 0
        End If
        ' The wildcard pattern selects all data files, whereas SelectGenre passes the file name of
        ' a single genre.
        prclsData.ReInit("*.DAT", flg)

        prclsData.NextData(wrkflg, prrecRect, prbmpHide, prbmpDisp, prstrHideSnd, prstrDispSnd)

        prrecRect.X = 90
        prrecRect.Y = 25
        prrecRect.Width = 150
        prrecRect.Height = 140
        pbDraw.prrecRect = prrecRect
        pbDraw.BackImage = prbmpHide

    End Sub

    ''' <summary>
    ''' ジャンル選択時の処理
    ''' </summary>
    ''' <param name="sender">ジャンルメニュー</param>
    ''' <param name="e"></param>
    ''' <remarks>
    ''' クリック時には、DATAファイルを指定された
    ''' ジャンル名のファイルに変更する
    ''' </remarks>
    Private Sub MenuJunlItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        SelectGenre(CType(sender, ToolStripMenuItem))
    End Sub

    ''' <summary>
    ''' ジャンルチェック処理
    ''' </summary>
    ''' <param name="menuItem">ジャンルメニュー</param>
    ''' <remarks></remarks>
    Private Sub SelectGenre(ByVal menuItem As ToolStripMenuItem)
        Dim wrkflg As Boolean
        Dim menuJunl As ToolStripMenuItem
        Dim wrktyp As clsJunlTyp
        Dim junlData As SortedList
        Dim flg As Integer = 0

        If menuRandom.Checked = True Then
            flg = 1
        Else
            flg = 0
        End If

        junlData = prclsData.GetJunlList()
        ' CreateMenu set Name from intNo, so CInt turns it back into the key of the engine's genre
        ' list.
        wrktyp = junlData(CInt(menuItem.Name))
        '再初期化
        prclsData.ReInit(wrktyp.strJunlFname, flg)

        'メニューのチェック
        For Each menuJunl In MenuBtnArrayList
            ' CheckOnClick has already toggled the clicked item. Clearing every check and then
            ' checking menuItem leaves exactly one genre checked, even if the click had just
            ' cleared it.
            menuJunl.Checked = False
        Next
        '全ジャンルチェック解除
        menuJunlAll.Checked = False
        '該当メニューチェック
        menuItem.Checked = True

        prclsData.NextData(wrkflg, prrecRect, prbmpHide, prbmpDisp, prstrHideSnd, prstrDispSnd)
        prrecRect.X = 90
        prrecRect.Y = 25
        prrecRect.Width = 150
        prrecRect.Height = 140
        pbDraw.prrecRect = prrecRect
        pbDraw.BackImage = prbmpHide

    End Sub

    Private Sub menuRandom_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menuRandom.Click
        Dim flg As Integer = 0

        If menuRandom.Checked = True Then
            flg = 1
        Else
            flg = 0
        End If
        ' Only passes the current random setting to the engine and does not reload the current
        ' item. Later ReInit calls read the same menu state into their own flg.
        prclsData.WideMem(flg)
    End Sub

    ''' <summary>
    ''' 終了メニュー
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub menuEnd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menuEnd.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' 前面表示設定
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub menuTopMost_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menuTopMost.Click
        ' The menu item's Checked value decides whether the window stays above other windows.
        Me.TopMost = menuTopMost.Checked
    End Sub

    ''' <summary>
    ''' データ取り込みメニュー
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub menuTorikomi_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menuTorikomi.Click

        Dim clsTorikomi As clsEnginInOut = New clsEnginInOut
        Dim wrkflg As Boolean

        ' On failure the existing engine, menu and image stay as they were, and the import
        ' object's error text is shown.
        If clsTorikomi.InOutDataFiles() = False Then
            MessageBox.Show("データ取込時エラーが発生しました" & vbNewLine & clsTorikomi.GetErrMsg _
               , "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Else
            ' On success a fresh engine replaces the old one so that the imported files are read
            ' from scratch, followed by the same start-up sequence as Load.
            prclsData = New clsEnginCtrl

            '初期化
            prclsData.Init()

            '最初のデータを画面に表示する
            prclsData.NextData(wrkflg, prrecRect, prbmpHide, prbmpDisp, prstrHideSnd, prstrDispSnd)
            prrecRect.X = 90
            prrecRect.Y = 25
            prrecRect.Width = 150
            prrecRect.Height = 140
            pbDraw.prrecRect = prrecRect
            pbDraw.BackImage = prbmpHide

            'メニュー設定
            CreateMenu()
            ' The new engine shows every genre, so the buttons, menu and label show すべて too.
            AllJunlBtn.Checked = True
            menuJunlAll.Checked = True
            lblMode.Text = "すべて モード"

            MessageBox.Show("完了", "取込完了", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If


    End Sub

    ''' <summary>
    ''' メニューを作成します
    ''' </summary>
    ''' <remarks></remarks>
    Sub CreateMenu()
        Dim junlData As SortedList
        Dim wrkDE As DictionaryEntry
        Dim wrktyp As clsJunlTyp
        Dim itmnew As ToolStripMenuItem
        Dim ex As Exception

        Try
            Me.SuspendLayout()

            '以前のメニュー消し込み
            For Each itmnew In MenuBtnArrayList
                ' Only items recorded in MenuBtnArrayList are removed, so entries placed in
                ' menuJunl at design time stay in place.
                menuJunl.DropDownItems.Remove(itmnew)
            Next
            MenuBtnArrayList.Clear()

            MenuFileName.Clear()
            'データ読み込み
            junlData = prclsData.GetJunlList()

            ' A SortedList enumerates in key order, so the items appear in the menu, and are
            ' indexed in MenuBtnArrayList, in ascending key order.
            For Each wrkDE In junlData
                wrktyp = wrkDE.Value
                'データが無くなったらループ終了
                If wrktyp.strJunl = "" Then
                    ' The first entry with an empty genre name ends the loop, so no entry after it
                    ' gets a menu item.
                    Exit For
                End If


                'Menu作り
                itmnew = New ToolStripMenuItem()
                ' The number is stored in Name as text, and SelectGenre converts it back with CInt
                ' to find the genre.
                itmnew.Name = wrktyp.intNo
                itmnew.Size = New System.Drawing.Size(91, 22)
                itmnew.Text = wrktyp.strJunl
                itmnew.CheckOnClick = True
                menuJunl.DropDownItems.Add(itmnew)
                ' Each rebuilt item gets its own handler. The items removed above are dropped from
                ' MenuBtnArrayList, so the radio buttons and SelectGenre use the rebuilt items.
                AddHandler itmnew.Click, AddressOf Me.MenuJunlItem_Click


                '管理用に追加
                MenuBtnArrayList.Add(itmnew)
                ' SortedList.Add throws on a duplicate intNo. The empty Catch absorbs that
                ' exception, which ends the rebuild at that entry.
                MenuFileName.Add(wrktyp.intNo, wrktyp.strJunlFname)

            Next

            Me.ResumeLayout(False)

        Catch ex

        End Try

    End Sub

    ''' <summary>
    ''' 空ボタン
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub AllJunlBtn_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AllJunlBtn.CheckedChanged
        ' CheckedChanged fires on uncheck as well as on check, so moving from this button to a
        ' genre button also reloads all genres once.
        SelectAllJunl()
    End Sub

    ''' <summary>
    ''' 影ボタン
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub Junl1Btn_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Junl1Btn.CheckedChanged
        ' Picks the genre item by position, so this button and the two after it assume that
        ' CreateMenu built at least one, two and three items, in key order.
        SelectGenre(MenuBtnArrayList(0))
        ' The label is set after SelectGenre, which does not touch lblMode itself.
        lblMode.Text = "かげ モード"
    End Sub

    ''' <summary>
    ''' かくれんぼ
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub Junl2Btn_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Junl2Btn.CheckedChanged
        SelectGenre(MenuBtnArrayList(1))
        lblMode.Text = "かくれんぼ モード"
    End Sub

    ''' <summary>
    ''' 窓ボタン
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub Junl3Btn_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Junl3Btn.CheckedChanged
        SelectGenre(MenuBtnArrayList(2))
        lblMode.Text = "まど モード"
    End Sub

    ''' <summary>
    ''' 次へ
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim wrkflg As Boolean

        '音楽停止
        My.Computer.Audio.Stop()

        '次へボタンを禁止
        btnNext.Enabled = False
        btnPrs.Enabled = False

        ' Repeats btnNext_Click step for step, so a change to one of these paths needs the same
        ' change in the other.
        prclsData.NextData(wrkflg, prrecRect, prbmpHide, prbmpDisp, prstrHideSnd, prstrDispSnd)
        pbDraw.prrecRect = prrecRect
        pbDraw.BackImage = prbmpHide

        '次へボタン禁止解除
        btnNext.Enabled = True
        btnPrs.Enabled = True
    End Sub

    ''' <summary>
    ''' 前へ
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click

        Dim wrkflg As Boolean

        '音楽停止
        My.Computer.Audio.Stop()

        '次へボタンを禁止
        btnNext.Enabled = False
        btnPrs.Enabled = False

        ' Repeats btnPrs_Click step for step, so the two handlers must be kept in line.
        prclsData.PresrvData(wrkflg, prrecRect, prbmpHide, prbmpDisp, prstrHideSnd, prstrDispSnd)
        pbDraw.prrecRect = prrecRect
        pbDraw.BackImage = prbmpHide

        '次へボタン禁止解除
        btnNext.Enabled = True
        btnPrs.Enabled = True
    End Sub

    ''' <summary>
    ''' ヘルプ
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub menuHelpFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menuHelpFile.Click

        Try
            Dim helpFile As String

            helpFile = Application.StartupPath & "\Help.chm"

            ' Opens the help file through the shell's file association. Any failure, such as a
            ' missing file, is swallowed without a message.
            System.Diagnostics.Process.Start(helpFile)

        Catch ex As System.Exception

        End Try

    End Sub

    ''' <summary>
    ''' ブラウザ起動
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub menuVer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menuVer.Click
        ' Any error while starting the default browser is ignored.
        Try
            '既定のブラウザで開く
            System.Diagnostics.Process.Start("http://www.homepage.example")
        Catch ex As Exception

        End Try

    End Sub

End Class
