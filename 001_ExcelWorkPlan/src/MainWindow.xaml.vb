' Gates the window's work buttons on a license check, then drives Excel through late-bound COM
' calls to build schedule books from templates, reopen existing ones, apply sheet definitions to
' templates and register word lists. The check runs on load and again after the license dialog
' closes. Its result is kept in _canUse and applied to the buttons by SetDisp. Each file button
' shows an OpenFileDialog, stops unless an existing file was chosen, and passes the full path to
' one Open method, which releases its Excel objects in a Finally block. Errors reaching the
' create, update, define, word and end handlers are logged through the shared logger and shown in
' a message box.
Imports ewreg = ewpreg
Imports ewfnc = pelderio
Imports System.IO
Imports Microsoft.VisualBasic
Imports System.Windows
Imports System.Windows.Forms
Imports System.Runtime.InteropServices

''' <summary>
''' MainWindow.xaml の相互作用ロジック
''' </summary>
Partial Public Class MainWindow
    Inherits System.Windows.Window
    'ロガーの定義
    Dim Shared _logger As ewfnc.WpLogger = New ewfnc.WpLogger
    'フラグ
    Dim _canUse As Boolean = True
    ''' <summary>
    ''' Holds BtnEnd's foreground, captured at load. SetDisp never disables BtnEnd, so this brush
    ''' serves as the normal color when gated buttons are enabled again after being grayed.
    ''' </summary>
    Dim _saveBtnForeColor As System.Windows.Media.Brush

    Public Sub New()
        ' この呼び出しは、デザイナで必要です。
        InitializeComponent()
        ' InitializeComponent() 呼び出しの後で初期化を追加します。
    End Sub

    ''' <summary>
    ''' When _clk_ returns True, nothing is asked. Otherwise the user chooses between trial use and
    ''' registration. Choosing No, or choosing Yes while _tzc_ returns 0, leaves _canUse False. Only
    ''' Yes with a nonzero count calls _itc_ and keeps the buttons enabled.
    ''' </summary>
    Private Sub Window1_Loaded(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles Window1.Loaded
        'ライセンスチェック
        Dim req As ewreg.RegActivationManager = New ewreg.RegActivationManager
        ' This runs before SetDisp can gray the buttons, so the saved brush is the button's
        ' original foreground.
        _saveBtnForeColor = Me.BtnEnd.Foreground
        If req._clk_() Then
            '製品登録ファイル有り
        Else
            ' _tzc_ is called once here for the message and again below for the zero test, so the
            ' shown count and the tested count come from two separate calls.
            Dim msg As String = "ライセンス登録処理が行われておりません。" & vbCrLf _
                   & "体験版として使用しますか？" & vbCrLf & vbCrLf _
                   & "体験版として使用する場合は「はい」を、" & vbCrLf _
                   & "ライセンス登録を行う場合は「いいえ」を選択してください。" & vbCrLf & vbCrLf _
                   & String.Format("残りの使用可能回数は {0}回 です。", req._tzc_())
            Dim rtn As MessageBoxResult = MsgBox(msg, MsgBoxStyle.YesNo)
            If rtn = MessageBoxResult.Yes Then
                ' Example: with a count of 0 the user may still press Yes, but this branch only
                ' explains the limit and disables the work buttons, without calling _itc_.
                If req._tzc_() = 0 Then
                    msg = "体験版の使用回数上限を上回わっています。" & vbCrLf _
                        & "ライセンス登録をしてください。"
                    MsgBox(msg)
                    _canUse = False
                Else
                    '使用回数をデクリメント
                    req._itc_()
                End If
            Else
                _canUse = False
            End If
        End If

        'ライセンスチェックが終わったらメニュー編集
        SetDisp(_canUse)

    End Sub

    ''' <summary>
    ''' Sets both IsEnabled and Foreground on the four gated buttons, so disabled buttons also look
    ''' gray. BtnLicenseInfo, BtnOnlineHelp and BtnEnd are not touched, so the user can still
    ''' register, read help or quit.
    ''' </summary>
    Private Sub SetDisp(ByVal canUse As Boolean)
        Dim brush As System.Windows.Media.Brush
        If canUse Then
            brush = _saveBtnForeColor
        Else
            brush = Media.Brushes.Gray
        End If
        Me.BtnCreateKoutei.IsEnabled = canUse
        Me.BtnUpdateKoutei.IsEnabled = canUse
        Me.BtnUpdateWord.IsEnabled = canUse
        Me.BtnSetDefine.IsEnabled = canUse
        Me.BtnCreateKoutei.Foreground = brush
        Me.BtnUpdateKoutei.Foreground = brush
        Me.BtnUpdateWord.Foreground = brush
        Me.BtnSetDefine.Foreground = brush

    End Sub

    ''' <summary>
    ''' Cancel leaves saveFile as Nothing, and a path that no longer exists is ignored, so
    ''' OpenNewKouteihyou only runs for an existing file. Exceptions it rethrows end up in the Catch
    ''' here.
    ''' </summary>
    Private Sub BtnCreateKoutei_Click(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles BtnCreateKoutei.Click
        Dim exSeleceteTemplete As OpenFileDialog = New OpenFileDialog
        Dim saveFile As FileInfo = Nothing
        Try
            Dim defaultFolder As String = Application.TempleteFolder
            'ダイアログのタイトル
            exSeleceteTemplete.Title = "テンプレートを選択してください。"
            '初期表示するフォルダを指定
            exSeleceteTemplete.InitialDirectory = defaultFolder
            'ダイアログボックスに表示するファイルの種類
            exSeleceteTemplete.Filter = "エクセルファイル *.xls*|*.xls*"
            'ダイアログを閉じる前にカレントディレクトリを復元する 
            exSeleceteTemplete.RestoreDirectory = True

            If exSeleceteTemplete.ShowDialog() = Windows.Forms.DialogResult.OK Then
                saveFile = New FileInfo(exSeleceteTemplete.FileName)
            Else
                '何もしない
            End If
            exSeleceteTemplete.Dispose()
            '選択したテンプレートファイルを開く
            If saveFile Is Nothing Then Exit Sub
            If Not saveFile.Exists Then Exit Sub
            OpenNewKouteihyou(saveFile.FullName)

        Catch ex As Exception
            _logger.ExceptionLogWrite(ex)
            MsgBox(ex.Message)
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' テンプレートブックを開いて工程表（EWP63Book形式）を新規に開く
    ''' </summary>
    ''' <param name="filepath">工程表テンプレート（EWP63Book）のパス</param>
    ''' <remarks></remarks>
    Private Sub OpenNewKouteihyou(ByVal filepath As String)
        ' The steps run in a fixed order. The chosen file is opened and rejected unless
        ' WpIsTemplateBookCheck accepts it. Its KOUTEIHYOU_SHEET_NAME sheet is copied into a book
        ' created from Application.NewBookPath, and the template is closed. Every other sheet is
        ' deleted, the copied sheet is initialized, and finally Excel is shown and the SetDate
        ' macro runs. ScreenUpdating stays off until the end.
        Dim xlApp32 As Object = Application.XlsApp(False)
        Dim newbook As Object = Nothing
        Dim tmpTemplete As Object = Nothing
        Dim sheet As Object
        Dim pablic As pelderio.WpPablic = New pelderio.WpPablic
        Dim ui As pelderio.WpUIControler = New pelderio.WpUIControler
        Dim newSheet As Object = Nothing
        Try
            'まずＵＩの更新を停止させる
            xlApp32.ScreenUpdating = False
            tmpTemplete = xlApp32.Workbooks.Open(FileName:=filepath)
            ' A file that fails the check is closed without saving and nothing is created. The
            ' Finally block still restores Excel's flags and releases the references.
            If Not pablic.WpIsTemplateBookCheck(tmpTemplete) Then
                'テンプレートでなかった工程表なのか？
                SilentCloseBook(tmpTemplete)
                Exit Sub
            End If
            newbook = xlApp32.Workbooks.Add(Application.NewBookPath)
            ' The copy goes before the new book's existing sheets; the loop below finds it again
            ' by name.
            tmpTemplete.Worksheets(ewfnc.WpGlobalDefine.KOUTEIHYOU_SHEET_NAME).Copy(Before:=newbook.Sheets(1))
            '作成したテンプレートを閉じる
            SilentCloseBook(tmpTemplete)
            '新規ブックからシートを削除
            xlApp32.DisplayAlerts = False
            ' DisplayAlerts is off so Excel deletes sheets without asking. Any sheet whose name
            ' differs from KOUTEIHYOU_SHEET_NAME is removed; for example, a new book holding the
            ' copied sheet plus one default sheet ends with the copied sheet alone, which newSheet
            ' then refers to.
            For Each sheet In newbook.Worksheets
                If sheet.Name.Equals(ewfnc.WpGlobalDefine.KOUTEIHYOU_SHEET_NAME) Then
                    newSheet = sheet
                Else
                    sheet.Delete()
                End If
            Next
            xlApp32.DisplayAlerts = False

            newbook.Activate()
            newSheet.Activate()
            System.Windows.Forms.Application.DoEvents()
            '工事名称や工程名を入力する
            ui.SheetInitialize(newSheet)
            Application.ExcelProcessMoveForground()
            System.Windows.Forms.Application.DoEvents()

            '準備が完了したら自動カレンダ生成スレッドを起動させる
            '作成中だった工程表ブックを触らせるように可視状態にする。
            xlApp32.Visible = True
            xlApp32.DisplayAlerts = True
            xlApp32.ScreenUpdating = True
            ' Run fails if no open book provides a SetDate macro. Control then goes to the Catch,
            ' which closes both books.
            xlApp32.Run("SetDate")
        Catch ex As Exception
            _logger.ExceptionLogWrite(ex)
            System.Windows.MessageBox.Show(ex.Message)
            ' SilentCloseBook ignores Nothing and any error from Close, so a book that was never
            ' created or is already closed does not stop the cleanup before the exception is
            ' rethrown.
            SilentCloseBook(tmpTemplete)
            SilentCloseBook(newbook)
            Throw
        Finally
            ' This runs on every exit, including the early Exit Sub for a rejected file. It makes
            ' Excel visible with alerts and updating on, releases each COM reference that was set,
            ' then collects garbage and waits for finalizers so the released wrappers are
            ' finalized.
            xlApp32.DisplayAlerts = True
            xlApp32.ScreenUpdating = True
            xlApp32.Visible = True
            If newSheet IsNot Nothing Then
                Marshal.ReleaseComObject(newSheet)
                newSheet = Nothing
            End If
            If tmpTemplete IsNot Nothing Then
                Marshal.ReleaseComObject(tmpTemplete)
                tmpTemplete = Nothing
            End If
            If newbook IsNot Nothing Then
                Marshal.ReleaseComObject(newbook)
                newbook = Nothing
            End If
            Marshal.ReleaseComObject(xlApp32)
            xlApp32 = Nothing
            System.GC.Collect()
            System.GC.WaitForPendingFinalizers()
        End Try
    End Sub

    ''' <summary>
    ''' Opens an existing schedule, passes its path to Application.BackupBook, and runs
    ''' SheetInitialize on its KOUTEIHYOU_SHEET_NAME sheet. With no Catch, errors reach
    ''' BtnUpdateKoutei_Click after the Finally has made Excel visible and released the references.
    ''' Errors during that cleanup are swallowed by the inner Try.
    ''' </summary>
    Private Sub OpenUpdateKouteihyou(ByVal filepath As String)
        Dim xlApp32 As Object = Application.XlsApp(False)
        Dim ui As ewfnc.WpUIControler = New ewfnc.WpUIControler
        Dim openBook As Object = Nothing
        Try
            openBook = xlApp32.Workbooks.Open(FileName:=filepath)
            'ブックをバックアップに保存
            Application.BackupBook(filepath)
            System.Windows.Forms.Application.DoEvents()
            'シート初期化
            ui.SheetInitialize(openBook.Sheets(ewfnc.WpGlobalDefine.KOUTEIHYOU_SHEET_NAME))
            Application.ExcelProcessMoveForground()
        Finally
            Try
                xlApp32.Visible = True
                If openBook IsNot Nothing Then
                    Marshal.ReleaseComObject(openBook)
                    openBook = Nothing
                End If
                Marshal.ReleaseComObject(xlApp32)
                xlApp32 = Nothing
            Catch
            End Try
            System.GC.Collect()
            System.GC.WaitForPendingFinalizers()
        End Try
    End Sub

    ''' <summary>
    ''' Calls BackupBook with the path before DeleteTempSheet and WpSheetDefine change the book.
    ''' Save is reached only when every earlier step succeeded, so the template file on disk changes
    ''' only on full success.
    ''' </summary>
    Private Sub OpenUpdateDefine(ByVal filepath As String)
        ' This uses its own Excel instance from CreateObject, visible from the start, and quits it
        ' at the end, unlike the other paths, which leave the shared instance open for the user.
        Dim xlApp32 As Object = CreateObject(Application._comExcelAppName)
        Dim ui As ewfnc.WpUIControler = New ewfnc.WpUIControler
        Dim pablic As ewfnc.WpPablic = New ewfnc.WpPablic
        Dim openBook As Object = Nothing
        xlApp32.Visible = True
        Try
            openBook = xlApp32.Workbooks.Open(FileName:=filepath)
            'ブックをバックアップに保存
            Application.BackupBook(filepath)
            System.Windows.Forms.Application.DoEvents()
            ui.DeleteTempSheet(openBook)
            '全画面をアクティベート
            Application.ExcelProcessMoveForground()

            'シートを設定する
            pablic.WpSheetDefine(openBook.Sheets(ewfnc.WpGlobalDefine.KOUTEIHYOU_SHEET_NAME))
            '開いた工程表を保存
            openBook.Save()
        Finally
            ' After a failure the book is closed unsaved, so the instance quits without asking.
            SilentCloseBook(openBook)
            'アプリを閉じる
            xlApp32.Quit()
            Marshal.ReleaseComObject(xlApp32)
            xlApp32 = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' ブックを静かにクローズする
    ''' </summary>
    ''' <param name="book">Nothingの場合もあるので存否を確認</param>
    ''' <remarks></remarks>
    Private Sub SilentCloseBook(ByVal book As Object)
        ' Closing is best effort: a failing Close, for example on a book that is already closed,
        ' is ignored so each caller's cleanup can continue.
        On Error Resume Next
        If book IsNot Nothing Then
            book.Close(SaveChanges:=False)
        End If
    End Sub

    ''' <summary>
    ''' Follows the same dialog flow as BtnCreateKoutei_Click, but the chosen template goes to
    ''' OpenUpdateDefine, which writes changes back into that file.
    ''' </summary>
    Private Sub BtnSetDefine_Click(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles BtnSetDefine.Click
        Dim exSeleceteTemplete As OpenFileDialog = New OpenFileDialog
        Dim setFile As FileInfo = Nothing
        Try
            'ダイアログのタイトル
            exSeleceteTemplete.Title = "テンプレートを選択してください。"
            '初期表示するフォルダを指定
            exSeleceteTemplete.InitialDirectory = Application.TempleteFolder
            'ダイアログボックスに表示するファイルの種類
            exSeleceteTemplete.Filter = "エクセルファイル *.xls*|*.xls*"
            'ダイアログを閉じる前にカレントディレクトリを復元する 
            exSeleceteTemplete.RestoreDirectory = True

            If exSeleceteTemplete.ShowDialog() = Windows.Forms.DialogResult.OK Then
                setFile = New FileInfo(exSeleceteTemplete.FileName)
            Else
                '何もしない
            End If
            exSeleceteTemplete.Dispose()
            '選択したテンプレートファイルを開く
            If setFile Is Nothing Then Exit Sub
            If Not setFile.Exists Then Exit Sub
            OpenUpdateDefine(setFile.FullName)

        Catch ex As Exception
            _logger.ExceptionLogWrite(ex)
            MsgBox(ex.Message)
        Finally
        End Try
    End Sub

    Private Sub BtnUpdateKoutei_Click(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles BtnUpdateKoutei.Click
        Dim exSelectUpdate As OpenFileDialog = New OpenFileDialog
        Dim updFile As FileInfo = Nothing
        Try
            Dim defaultFolder As String
            ' An empty setting, as before any file has been chosen, falls back to the user's
            ' documents folder.
            If String.IsNullOrEmpty(My.MySettings.Default.DialogDefaultKouteiFileFolder) Then
                defaultFolder = System.Environment.GetFolderPath(System.Environment.SpecialFolder.Personal)
            Else
                defaultFolder = My.MySettings.Default.DialogDefaultKouteiFileFolder
            End If
            exSelectUpdate.Title = "工程表を選択してください。"
            '初期表示するフォルダを指定
            exSelectUpdate.InitialDirectory = defaultFolder
            'ダイアログボックスに表示するファイルの種類
            exSelectUpdate.Filter = "エクセルファイル *.xls*|*.xls*"
            'ダイアログを閉じる前にカレントディレクトリを復元する 
            exSelectUpdate.RestoreDirectory = True

            If exSelectUpdate.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                updFile = New FileInfo(exSelectUpdate.FileName)
            Else
                '何もしない
            End If
            exSelectUpdate.Dispose()
            If updFile Is Nothing Then Exit Sub
            If Not updFile.Exists Then Exit Sub
            ' String.Compare here is case-sensitive, so the setting is saved only when the folder
            ' text differs. It is saved before the book is opened, so the folder is remembered
            ' even if opening fails.
            If Not String.Compare(updFile.DirectoryName, My.MySettings.Default.DialogDefaultKouteiFileFolder) = 0 Then
                My.MySettings.Default.DialogDefaultKouteiFileFolder = updFile.DirectoryName
                My.MySettings.Default.Save()
            End If
            OpenUpdateKouteihyou(updFile.FullName)

        Catch ex As Exception
            _logger.ExceptionLogWrite(ex)
            MsgBox(ex.Message)
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' There is no file choice here. All the work is in RegWordList, and only its exceptions are
    ''' handled.
    ''' </summary>
    Private Sub BtnUpdateWord_Click(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles BtnUpdateWord.Click
        Dim words As ewfnc.WpWordList = New ewfnc.WpWordList
        Try
            words.RegWordList()
        Catch ex As Exception
            _logger.ExceptionLogWrite(ex)
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Rechecks _clk_ after the Activation dialog closes and changes the buttons only when the
    ''' result differs from _canUse. The trial prompt and its count exist only in Window1_Loaded, so
    ''' a restart is needed to reach them.
    ''' </summary>
    Private Sub BtnLicenseInfo_Click(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles BtnLicenseInfo.Click
        Dim act As Activation = New Activation()

        act.ShowDialog()
        'ライセンスチェック
        Dim req As ewreg.RegActivationManager = New ewreg.RegActivationManager
        Dim chk As Boolean = req._clk_()
        ' Example: chk True with _canUse False enables the buttons, and chk False with _canUse
        ' True disables them; equal values leave the window unchanged.
        If chk And Not _canUse Then
            _canUse = True
            SetDisp(True)
        ElseIf Not chk And _canUse Then
            _canUse = False
            SetDisp(False)
            MsgBox("体験版として使用する場合は、アプリケーションを再起動してください。")
        End If

    End Sub

    Private Sub BtnEnd_Click(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles BtnEnd.Click
        Try
            Me.Close()
        Catch ex As Exception
            _logger.ExceptionLogWrite(ex)
            MsgBox(ex.Message)
        End Try
    End Sub


    ''' <summary>
    ''' No code runs here, so closing is never cancelled.
    ''' </summary>
    Private Sub Window1_Closing(sender As System.Object, e As System.ComponentModel.CancelEventArgs) Handles Window1.Closing

    End Sub

    Private Sub BtnOnlineHelp_Click(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles BtnOnlineHelp.Click
        ' The ManualPageUrl setting is passed to Process.Start, which opens it with the system's
        ' default handler.
        System.Diagnostics.Process.Start(My.Settings.ManualPageUrl)
    End Sub
End Class
