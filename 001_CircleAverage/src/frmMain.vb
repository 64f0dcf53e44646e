''' <summary>
''' Runs a gray-level check around a circle on a camera or bitmap image. Small check circles are
''' spaced at a fixed angle pitch around an outer circle, and the average gray value inside each is
''' compared with a recorded standard. btnSetStandard_Click stores the per-angle averages in
''' m_intStandardDensity and the pattern search hit in m_StandardPoint. btnExecute_Click searches
''' again, moves the outer circle by the difference between the two hits, and marks each check
''' circle whose average leaves the standard ± tolerance. Both handlers first call ApplyChanges,
''' which validates the text boxes, configures the correlation search and sizes the density array,
''' then use DoSearch for the pattern position and CalcAverage for each point, drawing results as
''' overlays on frmDisplayEx.
''' </summary>
Public Class frmMain

    ''' <summary>
    ''' Used only to turn the integer check angles, given in degrees, into radians for Math.Cos and
    ''' Math.Sin.
    ''' </summary>
    Private Const PI As Double = 3.14159265358979

    '処理パラメータ
    Private m_GSearchExeRegion As New FVDATASLib.FvRectangle    '処理範囲
    ''' <summary>
    ''' Center and radius of the circle that the check points lie on; set by the load defaults, the
    ''' two circle buttons or the sample run, and read by both measurement handlers.
    ''' </summary>
    Private m_OuterCircle As New FVDATASLib.FvCircle            '外周円
    ''' <summary>
    ''' Validated to 0..50 in ApplyChanges; a radius of 0 makes CalcAverage read only the center
    ''' pixel.
    ''' </summary>
    Private m_intCheckCircleRadius As Integer                   '検査円半径
    ''' <summary>
    ''' Validated to 1..180; both measurement loops run 0 To 360 in this step, so a pitch of 30
    ''' gives 13 points at 0, 30, ... 360, the last on the same spot as the first.
    ''' </summary>
    Private m_intCheckCirclePitch As Integer                    '検査角ピッチ（°）
    ''' <summary>
    ''' Half-width of the accepted band: a point passes when its average lies within its standard ±
    ''' this value.
    ''' </summary>
    Private m_intCheckToleranceLevel As Integer                 '許容濃度差
    ''' <summary>
    ''' Search hit from the last successful standard run; btnExecute_Click subtracts it from the new
    ''' hit to get the shift.
    ''' </summary>
    Private m_StandardPoint As New FVDATASLib.FvPoint           '基準サーチ点
    ''' <summary>
    ''' One average per check angle, index 0 at 0° and rising by one per pitch step; ApplyChanges
    ''' sizes it before each measurement.
    ''' </summary>
    Private m_intStandardDensity() As Integer                   '基準濃度
    Private m_blnVideoOpened As Boolean                         'ビデオオープンフラグ
    Private m_strVideoConfFilePath As String                    'ビデオconfファイルパス
    ''' <summary>
    ''' Working directory at startup, used only as the initial folder of the file dialogs.
    ''' </summary>
    Private m_strDirectory As String                            '実行ファイルのあるディレクトリ

    '******************************************************************************
    '*  機能     : フォームロード
    '*  返り値   : なし
    '*  機能説明 : 動作に必要なビデオボードを使用できるか。
    '*             ビデオボードの使用設定
    '*             フォームの初期化
    '*  備考     : なし
    '******************************************************************************
    Private Sub frmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim intErr As Integer
        Dim frmSelectVideoConfFile As New frmSelectVideoConfFile    'ビデオボードコンフィグレーションファイル選択フォーム
        Dim dlgLicence As New frmLicence                            'ビデオライセンスチェックフォーム

        'サーチモード
        cmbSearchMode.Items.Add("通常のパターン")
        cmbSearchMode.Items.Add("黒い線のパターン")
        cmbSearchMode.Items.Add("白い線のパターン")
        cmbSearchMode.Items.Add("不安定パターン")
        ' SelectedIndex goes unchanged to SearchMode, and the precision index to Precision, in
        ' ApplyChanges, so the order of the Add calls fixes which value each entry sends.
        cmbSearchMode.SelectedIndex = 0
        ' 精度 
        cmbPrecision.Items.Add("通常精度")
        cmbPrecision.Items.Add("高精度")
        cmbPrecision.Items.Add("超高精度")
        cmbPrecision.SelectedIndex = 0

        ' Grab stays disabled until the device opens and a first grab succeeds; every failure path
        ' jumps past the line that enables it.
        m_blnVideoOpened = False
        btnGrab.Enabled = False

        'ディレクトリの設定
        m_strDirectory = System.IO.Directory.GetCurrentDirectory()

        'ビデオボードのオープン
        If dlgLicence.ShowDialog() = Windows.Forms.DialogResult.Yes Then
            ' Reached only when the licence dialog returns Yes; any other answer reaches the End
            ' statement further down and terminates the application.
            m_strVideoConfFilePath = ""

            ' A cancelled selection leaves the path empty.
            If frmSelectVideoConfFile.ShowDialog() = Windows.Forms.DialogResult.OK Then
                m_strVideoConfFilePath = frmSelectVideoConfFile.strVideoConfFilePath
            End If

            ' With no configuration file the board block is skipped without a message, leaving the
            ' program in image-file mode with Grab disabled.
            If m_strVideoConfFilePath.Length <> 0 Then

                AxZenlanoVideo1.VideoConfFile = m_strVideoConfFilePath
                Try
                    AxZenlanoVideo1.OpenDevice()
                    ' frmMain_FormClosed closes the device only when this flag is set.
                    m_blnVideoOpened = True
                Catch ex As Exception
                    ' GetErrReport fills intErr with the board's error code for the message.
                    AxZenlanoVideo1.GetErrReport(intErr)
                    MsgBox("キャプチャボードのオープンに失敗しました｡ ErrCode = " & intErr.ToString() & vbCrLf & "画像ファイルのみの利用になります。", MsgBoxStyle.Exclamation, "エラー")
                    ' Skips the rest of the board setup, so the display is still created and
                    ' bitmap files can be used.
                    GoTo ImageFilesOnly
                End Try

                '取込みイメージの設定
                System.Threading.Thread.Sleep(350)
                ' ChangeImageSize is given the image control before GrabSync writes into it, the
                ' same order btnGrab_Click uses.
                AxZenlanoVideo1.ChangeImageSize(AxZenlanoImage1.GetOcx)
                Try
                    AxZenlanoVideo1.GrabSync(AxZenlanoImage1.GetOcx)
                Catch ex As Exception
                    AxZenlanoVideo1.GetErrReport(intErr)
                    MsgBox("ビデオの取込に失敗しました｡ ErrCode = " & intErr.ToString() & vbCrLf & "画像ファイルのみの利用になります。", MsgBoxStyle.Exclamation, "エラー")
                    ' The device is already open here, so m_blnVideoOpened stays True and the
                    ' close handler still releases it, while Grab remains disabled.
                    GoTo ImageFilesOnly
                End Try

                ' Reached only when opening and the first grab both succeeded.
                btnGrab.Enabled = True
            End If
        Else
            End
        End If

' Every path that does not end the program arrives here, whether or not a board was opened.
ImageFilesOnly:
        'オーバーレイ確保
        frmDisplayEx.Show()
        ' The display form is shown and its display created here, before the first DrawImage; all
        ' later images and overlays are drawn on this control.
        frmDisplayEx.AxZenlanoDisplayEx1.CreateDisplay()

        '画像表示
        frmDisplayEx.AxZenlanoDisplayEx1.DrawImage(AxZenlanoImage1.GetOcx)

        '処理パラメータの初期化
        m_GSearchExeRegion.xs = -1
        ' The -1 coordinates stay in m_GSearchExeRegion until btnGSearchExeRegion_Click stores a
        ' chosen rectangle; ApplyChanges passes whatever is stored to SetInspectArea.
        m_GSearchExeRegion.xe = -1
        m_GSearchExeRegion.ys = -1
        m_GSearchExeRegion.ye = -1
        ' Default outer circle, used as the starting shape in btnSetCircle_Click and by the
        ' measurements until another circle is chosen.
        m_OuterCircle.x = 200
        m_OuterCircle.y = 200
        m_OuterCircle.radius = 100

    End Sub

    '******************************************************************************
    '*  機能     : フォームクローズ処理
    '*  返り値   : なし
    '*  機能説明 : ビデオオープン中であればクローズ
    '*  備考     : なし
    '******************************************************************************
    Private Sub frmMain_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed

        ' CloseDevice is called only when frmMain_Load opened the device.
        If m_blnVideoOpened = True Then
            AxZenlanoVideo1.CloseDevice()
        End If

    End Sub

    '******************************************************************************
    '*  機能     : 「登録」ボタンクリック
    '*  返り値   : なし
    '*  機能説明 : パターンを登録する
    '*             ユーザーにサーチ範囲を指定させる。
    '*  備考     : なし
    '******************************************************************************
    Private Sub btnSetPattern_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSetPattern.Click

        Dim dblTemp As Double                                   'テンポラリ
        Dim intRes As Integer                                   'ROI用リザルト
        Dim fvrcGSearchPatRegion As New FVDATASLib.FvRectangle  'パターン登録範囲
        Dim fvpRegistPoint As New FVDATASLib.FvPoint            'パターン登録点

        'サーチ範囲
        fvrcGSearchPatRegion.xs = 100
        fvrcGSearchPatRegion.ys = 100
        fvrcGSearchPatRegion.xe = 200
        fvrcGSearchPatRegion.ye = 200
        ' The 100..200 square is only the initial rectangle shown in the ROI dialog; the user's
        ' rectangle replaces it.
        AxZenlanoROI2.SetRectangle(fvrcGSearchPatRegion)

        '範囲設定
        AxZenlanoROI2.MakeROIDialog(AxZenlanoImage1.GetOcx, intRes)
        ' Nothing is registered unless the dialog returns 1 and a rectangle was drawn; otherwise
        ' the current pattern stays as it was.
        If (intRes = 1 And AxZenlanoROI2.CheckRectangle = 1) Then
            AxZenlanoROI2.GetRectangle(fvrcGSearchPatRegion)
            '必要があれば座標の入れ替え。
            If (fvrcGSearchPatRegion.xe < fvrcGSearchPatRegion.xs) Then
                dblTemp = fvrcGSearchPatRegion.xs
                fvrcGSearchPatRegion.xs = fvrcGSearchPatRegion.xe
                fvrcGSearchPatRegion.xe = dblTemp
            End If

            If (fvrcGSearchPatRegion.ye < fvrcGSearchPatRegion.ys) Then
                dblTemp = fvrcGSearchPatRegion.ys
                fvrcGSearchPatRegion.ys = fvrcGSearchPatRegion.ye
                fvrcGSearchPatRegion.ye = dblTemp
            End If

            If AxZenlanoROI2.CheckPoint = 1 Then
                AxZenlanoROI2.GetPoint(fvpRegistPoint)
            Else
                MsgBox("パターン基準点が指定されませんでした。" & vbCr _
                    & "パターン矩形の中心を基準点として登録します｡", _
                    MsgBoxStyle.OkOnly, "パターン登録")
                ' Fallback reference point at the rectangle center, e.g. xs 100 and xe 200 give x
                ' = (100 + 200) / 2 = 150; the rectangle is already normalized, so the order of
                ' the sum does not matter.
                fvpRegistPoint.x = (fvrcGSearchPatRegion.xs + fvrcGSearchPatRegion.xe) / 2.0
                fvpRegistPoint.y = (fvrcGSearchPatRegion.ys + fvrcGSearchPatRegion.ye) / 2.0
            End If

            'パターン登録
            AxZenlanoPattern1.MakePattern(AxZenlanoImage1.GetOcx, fvrcGSearchPatRegion, fvpRegistPoint)
        End If

    End Sub

    '******************************************************************************
    '*  機能     : 「マスク設定」ボタンクリック
    '*  返り値   : なし
    '*  機能説明 : パターンのマスクを設定する
    '*  備考     : なし
    '******************************************************************************
    Private Sub btnSetPatternMask_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSetPatternMask.Click

        'パターン用マスク設定
        AxZenlanoPattern1.DefMask()

    End Sub

    '******************************************************************************
    '*  機能     : 「表示」ボタンクリック
    '*  返り値   : なし
    '*  機能説明 : パターンを表示する
    '*  備考     : なし
    '******************************************************************************
    Private Sub btnDispPattern_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDispPattern.Click

        'パターン表示
        AxZenlanoPattern1.Disp()

    End Sub

    '******************************************************************************
    '*  機能     : 「読込」ボタンクリック
    '*  返り値   : なし
    '*  機能説明 : パターンファイルを読み込む
    '*  備考     : なし
    '******************************************************************************
    Private Sub btnLoadPattern_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLoadPattern.Click

        ' OpenFileDialog1 is shared with btnLoadImage_Click, so its folder, filter and extension
        ' are set again on every use.
        OpenFileDialog1.InitialDirectory = m_strDirectory
        OpenFileDialog1.Filter = "pattern file(*.pat)|*.pat"
        OpenFileDialog1.DefaultExt = "*.pat"

        ' Cancel leaves the current pattern untouched.
        If OpenFileDialog1.ShowDialog() <> Windows.Forms.DialogResult.OK Then Exit Sub

        If OpenFileDialog1.FileName.Length <> 0 Then
            Try
                AxZenlanoPattern1.LoadPattrenFileName = OpenFileDialog1.FileName
                AxZenlanoPattern1.Load()
            Catch ex As Exception
                ' Only a fixed message is shown; the control's error code is not read here.
                MsgBox("パターン読込み失敗", MsgBoxStyle.Exclamation, "エラー")
            End Try
        End If

    End Sub

    '******************************************************************************
    '*  機能     : 「保存」ボタンクリック
    '*  返り値   : なし
    '*  機能説明 : パターンファイルに保存する
    '*  備考     : なし
    '******************************************************************************
    Private Sub btnSavePattern_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSavePattern.Click

        ' SaveFileDialog1 is shared with btnSaveImage_Click, so its filter and extension are set
        ' again each time.
        SaveFileDialog1.InitialDirectory = m_strDirectory
        SaveFileDialog1.Filter = "pattern file(*.pat)|*.pat"
        SaveFileDialog1.DefaultExt = "*.pat"

        If SaveFileDialog1.ShowDialog() <> Windows.Forms.DialogResult.OK Then Exit Sub

        If SaveFileDialog1.FileName.Length <> 0 Then
            Try
                AxZenlanoPattern1.SavePattrenFileName = SaveFileDialog1.FileName
                AxZenlanoPattern1.Save()
            Catch ex As Exception
                MsgBox("パターン保存失敗", MsgBoxStyle.Exclamation, "エラー")
            End Try
        End If

    End Sub

    '******************************************************************************
    '*  機能     : 「取込」ボタンクリック
    '*  返り値   : なし
    '*  機能説明 : ビデオイメージを取り込む
    '*  備考     : なし
    '******************************************************************************
    Private Sub btnGrab_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGrab.Click

        ' Same ChangeImageSize-then-GrabSync order as in frmMain_Load.
        AxZenlanoVideo1.ChangeImageSize(AxZenlanoImage1.GetOcx)

        Dim intErr As Integer

        Try
            AxZenlanoVideo1.GrabSync(AxZenlanoImage1.GetOcx)
        Catch ex As Exception
            AxZenlanoVideo1.GetErrReport(intErr)
            MsgBox("ビデオの取込に失敗しました｡ErrCode=" & intErr.ToString(), MsgBoxStyle.Exclamation, "エラー")
        End Try

        ' The image is redrawn even after a failed grab, showing whatever the image control holds
        ' at that moment.
        frmDisplayEx.AxZenlanoDisplayEx1.DrawImage(AxZenlanoImage1.GetOcx)

    End Sub

    '******************************************************************************
    '*  機能     : 「画像ファイル読込」ボタンクリック
    '*  返り値   : なし
    '*  機能説明 : イメージファイル名をユーザーに指定してもらい、
    '*           : イメージを読み込む。
    '*  備考     : なし
    '******************************************************************************
    Private Sub btnLoadImage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLoadImage.Click

        OpenFileDialog1.InitialDirectory = m_strDirectory
        OpenFileDialog1.Filter = "bitmap file(*.bmp)|*.bmp"
        OpenFileDialog1.DefaultExt = "*.bmp"

        If OpenFileDialog1.ShowDialog() <> Windows.Forms.DialogResult.OK Then Exit Sub

        If OpenFileDialog1.FileName.Length > 0 Then
            Dim intErr As Integer
            AxZenlanoFileAccess1.FilePath() = OpenFileDialog1.FileName
            Try
                AxZenlanoFileAccess1.LoadBitmap(AxZenlanoImage1.GetOcx)
            Catch ex As Exception
                AxZenlanoFileAccess1.GetErrReport(intErr)
                MsgBox("読込みに失敗しました。(ErrCode=" & intErr.ToString & ")", MsgBoxStyle.Exclamation, "読み込み失敗")
                ' A failed load returns before the format check and the redraw.
                Exit Sub
            End Try

            ' An image that is not 8 bits per pixel or not mono triggers a warning, after which
            ' the image control's depth, type and size are set to 8-bit mono 512 x 480 before it
            ' is drawn.
            If ((AxZenlanoImage1.BitPerPixel <> 8) Or (AxZenlanoImage1.ImageType <> FVXCOMIMAGELib.FVXIMAGE_IMAGE_TYPE.FVXIMAGE_COLOR_MONO)) Then
                MsgBox("8bitグレイの画像ではありません", MsgBoxStyle.OkOnly, "error")
                AxZenlanoImage1.BitPerPixel = 8
                AxZenlanoImage1.ImageType = FVXCOMIMAGELib.FVXIMAGE_IMAGE_TYPE.FVXIMAGE_COLOR_MONO
                AxZenlanoImage1.ImageWidth = 512
                AxZenlanoImage1.ImageHeight = 480
            End If

            frmDisplayEx.AxZenlanoDisplayEx1.DrawImage(AxZenlanoImage1.GetOcx)
        End If

    End Sub

    '******************************************************************************
    '*  機能     : 「画像ファイル保存」ボタンクリック
    '*  返り値   : なし
    '*  機能説明 : イメージファイル名をユーザーに指定してもらい、
    '*           : イメージを保存する。
    '*  備考     : なし
    '******************************************************************************
    Private Sub btnSaveImage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveImage.Click

        SaveFileDialog1.InitialDirectory = m_strDirectory
        SaveFileDialog1.Filter = "bitmap file(*.bmp)|*.bmp"
        SaveFileDialog1.DefaultExt = "*.bmp"

        If SaveFileDialog1.ShowDialog() <> Windows.Forms.DialogResult.OK Then Exit Sub

        If SaveFileDialog1.FileName.Length > 0 Then
            Dim intErr As Integer
            AxZenlanoFileAccess1.FilePath() = SaveFileDialog1.FileName
            Try
                AxZenlanoFileAccess1.SaveBitmap(AxZenlanoImage1.GetOcx)
            Catch ex As Exception
                AxZenlanoFileAccess1.GetErrReport(intErr)
                MsgBox("保存に失敗しました。(ErrCode=" & _
                    intErr.ToString & ")", MsgBoxStyle.Exclamation, "保存失敗")
            End Try
        End If

    End Sub

    '******************************************************************************
    '*  機能     : 「処理範囲設定」ボタンクリック
    '*  返り値   : なし
    '*  機能説明 : 目印検索時の目印検索範囲をユーザーに指定させる。
    '*  備考     : なし
    '******************************************************************************
    Private Sub btnGSearchExeRegion_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGSearchExeRegion.Click

        Dim dblTemp As Double   'temp有座標退避領域
        Dim intRes As Integer   'ROI用リザルト

        'サーチ範囲
        AxZenlanoROI1.SetRectangle(m_GSearchExeRegion)
        ' The dialog opens on the current region, including the -1 coordinates on first use, and
        ' asks only for a rectangle.
        AxZenlanoROI1.UsePoint = False
        AxZenlanoROI1.MakeROIDialog(AxZenlanoImage1.GetOcx, intRes)
        ' On cancel, or when no rectangle was drawn, the stored region is kept unchanged.
        If ((intRes = 1) And (AxZenlanoROI1.CheckRectangle = 1)) Then
            AxZenlanoROI1.GetRectangle(m_GSearchExeRegion)
            '必要があれば座標の入れ替え。
            If (m_GSearchExeRegion.xe < m_GSearchExeRegion.xs) Then
                ' After both swaps xs <= xe and ys <= ye; a drag from (300, 250) to (100, 50) is
                ' stored as xs 100, xe 300, ys 50, ye 250.
                dblTemp = m_GSearchExeRegion.xs
                m_GSearchExeRegion.xs = m_GSearchExeRegion.xe
                m_GSearchExeRegion.xe = dblTemp
            End If
            If (m_GSearchExeRegion.ye < m_GSearchExeRegion.ys) Then
                dblTemp = m_GSearchExeRegion.ys
                m_GSearchExeRegion.ys = m_GSearchExeRegion.ye
                m_GSearchExeRegion.ye = dblTemp
            End If
        End If

    End Sub

    '******************************************************************************
    '*  機能     : 「直接設定」ボタンクリック
    '*  返り値   : なし
    '*  機能説明 : 外周円をユーザーに指定させる。
    '*  備考     : なし
    '******************************************************************************
    Private Sub btnSetCircle_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSetCircle.Click

        Dim intRes As Integer

        ' The dialog is seeded with the current circle and limited to circle input only.
        AxZenlanoROI3.SetCircle(m_OuterCircle)
        AxZenlanoROI3.UseCircle = True
        AxZenlanoROI3.UseRectangle = False
        AxZenlanoROI3.UsePoint = False

        AxZenlanoROI3.MakeROIDialog(AxZenlanoImage1.GetOcx, intRes)
        ' Accepted only when the dialog returns 1 and a circle exists; otherwise m_OuterCircle
        ' keeps its value.
        If (intRes = 1) And (AxZenlanoROI3.CheckCircle = 1) Then
            AxZenlanoROI3.GetCircle(m_OuterCircle)

            'オーバーレイ
            frmDisplayEx.AxZenlanoDisplayEx1.ClearOverlay()
            ' ClearOverlay removes every earlier mark, so only the new circle remains, drawn in
            ' blue.
            frmDisplayEx.AxZenlanoDisplayEx1.PenColor = Color.FromArgb(0, 0, 255)
            frmDisplayEx.AxZenlanoDisplayEx1.DrawData(0, m_OuterCircle)
        End If

    End Sub

    '******************************************************************************
    '*  機能     : 「円周上の点から求める」ボタンクリック
    '*  返り値   : なし
    '*  機能説明 : 3点を指定して外周円を求める
    '*  備考     : なし
    '******************************************************************************
    Private Sub btnSetCircleByPoint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSetCircleByPoint.Click

        ' The display form is shown before the modal circle dialog opens.
        frmDisplayEx.Show()
        ' ShowDialog blocks until that form closes, so the check below sees its final state.
        frmSetCircleRobust.ShowDialog()
        ' m_OuterCircle changes only when the dialog reports a circle; otherwise the previous
        ' circle is kept.
        If frmSetCircleRobust.CheckCircle Then
            frmSetCircleRobust.GetCircle(m_OuterCircle)

            'オーバーレイ
            frmDisplayEx.AxZenlanoDisplayEx1.ClearOverlay()
            frmDisplayEx.AxZenlanoDisplayEx1.PenColor = Color.FromArgb(0, 0, 255)
            frmDisplayEx.AxZenlanoDisplayEx1.DrawData(0, m_OuterCircle)
        End If

    End Sub

    '******************************************************************************
    '*  機能     : 画面の設定値を処理パラメータに反映する。
    '*  返り値   : 正常終了:0  異常終了:-1
    '*  機能説明 : 入力値を検査し、グレイサーチと平均濃度測定のパラメータに設定する。
    '*  備考     : なし
    '******************************************************************************
    Private Function ApplyChanges() As Integer

        ' Starts as -1 so each Exit Function below reports failure; only the last line sets 0.
        ApplyChanges = -1

        Dim intTemp As Integer

        'グレイサーチの設定
        AxZenlanoCorrelation1.SetInspectArea(m_GSearchExeRegion)
        ' Region, mode and precision are set before any text is checked, so they stay applied even
        ' when a later field is rejected; each value below is likewise stored as soon as its own
        ' check passes.
        AxZenlanoCorrelation1.SearchMode = cmbSearchMode.SelectedIndex
        AxZenlanoCorrelation1.Precision = cmbPrecision.SelectedIndex

        ' On bad text TryParse leaves intTemp at 0, which also fails the range test; Or evaluates
        ' all three parts.
        If Int32.TryParse(txtCondition.Text, intTemp) = False Or intTemp < 1 Or intTemp > 9 Then
            MsgBox("状態は 1～9 の間で設定してください", MsgBoxStyle.Exclamation, "エラー")
            Exit Function
        End If
        AxZenlanoCorrelation1.Condition = intTemp

        If Int32.TryParse(txtThreshold.Text, intTemp) = False Or intTemp < 10 Or intTemp > 99 Then
            MsgBox("判定スコアは 10～99 の間で入力してください", MsgBoxStyle.Exclamation, "エラー")
            Exit Function
        End If
        AxZenlanoCorrelation1.ScoreThresh = intTemp

        If Int32.TryParse(txtMiddleThreshold.Text, intTemp) = False Or intTemp < 10 Or intTemp > 99 Then
            MsgBox("途中判定スコアは 10～99 の間で入力してください", MsgBoxStyle.Exclamation, "エラー")
            Exit Function
        End If
        AxZenlanoCorrelation1.ScoreThresh2 = intTemp

        AxZenlanoCorrelation1.SearchNum = 1

        If chkWndTouch.Checked Then
            AxZenlanoCorrelation1.WindowTouch = FVXCOMCORRELATIONLib.WINDOW_TOUCH_TYPE.WINDOW_TOUCH_OK
        Else
            AxZenlanoCorrelation1.WindowTouch = FVXCOMCORRELATIONLib.WINDOW_TOUCH_TYPE.WINDOW_TOUCH_NG
        End If

        'パラメータの設定
        If Int32.TryParse(txtCheckCircleRadius.Text, intTemp) = False Or intTemp < 0 Or intTemp > 50 Then
            MsgBox("検査円半径は 0～50 の間で入力してください", MsgBoxStyle.OkOnly, "パラメータエラー")
            Exit Function
        End If
        ' A rejected field returns before this store, so the previous radius stays in effect.
        m_intCheckCircleRadius = intTemp

        If Int32.TryParse(txtCheckCircleAnglePitch.Text, intTemp) = False Or intTemp < 1 Or intTemp > 180 Then
            MsgBox("検査円ピッチは 1～180 の間で入力してください", MsgBoxStyle.Exclamation, "エラー")
            Exit Function
        End If
        m_intCheckCirclePitch = intTemp
        ' Sized to CInt(360 / pitch) + 1 entries, which covers the floor(360 / pitch) + 1 angles
        ' of the 0 To 360 loops because CInt rounds to nearest: pitch 7 gives 51.43, CInt 51,
        ' indices 0..51, and the loops visit 52 angles, 0 to 357. Preserve keeps earlier standards
        ' at their indices; before any standard run the entries are 0.
        ReDim Preserve m_intStandardDensity(CInt(360 / intTemp))

        If Int32.TryParse(txtCheckToleranceLevel.Text, intTemp) = False Or intTemp < 0 Or intTemp > 255 Then
            MsgBox("良否判定許容差は 0～255 の間で入力してください", MsgBoxStyle.Exclamation, "エラー")
            Exit Function
        End If
        m_intCheckToleranceLevel = intTemp

        ApplyChanges = 0

    End Function

    '******************************************************************************
    '*  機能     : パターンマッチング実行
    '*  返り値   : 正常終了:0  異常終了:-1
    '*  機能説明 : 画像からパターンの位置を探し、結果を pResult に格納する
    '*  備考     : なし
    '******************************************************************************
    Private Function DoSearch(ByVal pResult As FVDATASLib.FvSearchResult) As Integer

        Dim intErr As Integer   'エラーコード
        Dim intResNum As Integer '結果の件数

        Try
            ' The pattern is handed to the search on every call, so a pattern loaded or registered
            ' since the last run is the one used.
            AxZenlanoCorrelation1.SetPattern(AxZenlanoPattern1.GetOcx)
            AxZenlanoCorrelation1.Execute(AxZenlanoImage1.GetOcx, intResNum)
            ' SearchNum is 1 in ApplyChanges, so only result 0 is read. When nothing is found, -1
            ' is returned without a message and pResult is left as it was passed in.
            If intResNum = 0 Then Return -1
            If intResNum > 0 Then AxZenlanoCorrelation1.GetResult(0, pResult)
            Return 0
        Catch ex As Exception
            AxZenlanoCorrelation1.GetErrReport(intErr)
            ' Text comes from GetCorrelationErrMesg; codes it does not list show as an unknown
            ' error.
            MsgBox(GetCorrelationErrMesg(intErr), MsgBoxStyle.Exclamation, "グレイサーチエラー")
            Return -1
        End Try

    End Function

    '******************************************************************************
    '*  機能     : 検査点の濃度平均値を求める
    '*  返り値   : 平均値 ただしピクセルを１つも含まなかった場合は0を返す
    '*  機能説明 : 指定された検査点の検査円内の濃度平均値を求める
    '*  備考     : なし
    '******************************************************************************
    Private Function CalcAverage(ByVal int_x As Integer, ByVal int_y As Integer) As Integer

        Dim i As Integer, j As Integer  'カウンタ
        Dim intSX As Integer            '検査矩形左座標
        Dim intSY As Integer            '検査矩形上座標
        Dim intEX As Integer            '検査矩形右座標
        Dim intEY As Integer            '検査矩形下座標
        Dim intData As Integer          '濃度データ
        ' With the radius at most 50 the count stays near 7,900 pixels, so even an all-255 sum is
        ' far inside Integer range.
        Dim intSum As Integer           '濃度データ総和
        Dim intCount As Integer         '濃度データ数
        Dim fvPoint As New FVDATASLib.FvPoint

        ' The circle's bounding box is built first and then clamped into the image, so GetPixel is
        ' only asked for existing pixels.
        intSX = int_x - m_intCheckCircleRadius
        intSY = int_y - m_intCheckCircleRadius
        intEX = int_x + m_intCheckCircleRadius
        intEY = int_y + m_intCheckCircleRadius

        '余白補正
        If intSX < 0 Then intSX = 0
        If intSY < 0 Then intSY = 0
        If intEX < 0 Then intEX = 0
        If intEY < 0 Then intEY = 0
        ' Clamping keeps every loop coordinate within 0..width-1 and 0..height-1; a center off the
        ' image still yields a clamped box, but its pixels may all fail the distance test and give
        ' a zero count.
        If intSX >= AxZenlanoImage1.ImageWidth Then intSX = AxZenlanoImage1.ImageWidth - 1
        If intEX >= AxZenlanoImage1.ImageWidth Then intEX = AxZenlanoImage1.ImageWidth - 1
        If intSY >= AxZenlanoImage1.ImageHeight Then intSY = AxZenlanoImage1.ImageHeight - 1
        If intEY >= AxZenlanoImage1.ImageHeight Then intEY = AxZenlanoImage1.ImageHeight - 1

        For j = intSY To intEY
            For i = intSX To intEX
                ' A pixel counts only when its squared distance from the center is within radius
                ' squared; center (0, 0) with radius 2 gives the clamped box 0..2 by 0..2, where
                ' six pixels pass: (0,0), (1,0), (2,0), (0,1), (1,1), (0,2).
                If (i - int_x) * (i - int_x) + (j - int_y) * (j - int_y) <= m_intCheckCircleRadius * m_intCheckCircleRadius Then
                    fvPoint.x = i
                    fvPoint.y = j
                    AxZenlanoImage1.GetPixel(fvPoint, intData)
                    intSum += intData
                    intCount += 1
                End If
            Next i
        Next j

        If intCount > 0 Then
            ' CInt rounds the real quotient to nearest, e.g. a sum of 605 over 6 pixels is 100.83
            ' and returns 101; a zero count returns 0 instead of dividing.
            Return CInt(intSum / intCount)
        Else
            Return 0
        End If

    End Function

    '******************************************************************************
    '*  機能     : 「基準計測・登録」ボタンクリック
    '*  返り値   : なし
    '*  機能説明 : 外周円上の検査点の基準濃度を測定し、パターンサーチで基準点を登録する。
    '*  備考     : なし
    '******************************************************************************
    Private Sub btnSetStandard_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSetStandard.Click

        Dim intSearchAngle As Integer           'サーチ角度
        Dim intPos As Integer                   '濃度検査点インデックス
        Dim intX As Integer                     '濃度検査点x座標
        Dim intY As Integer                     '濃度検査点y座標
        Dim fvSearchResult As New FVDATASLib.FvSearchResult    'サーチ結果
        Dim fvCurrentCircle As New FVDATASLib.FvCircle     '検査円
        Dim fvPoint As New FVDATASLib.FvPoint   'テキスト描画位置格納

        ' Validation runs first so the radius, pitch and array size used below come from the
        ' current text boxes.
        If ApplyChanges() = -1 Then
            Exit Sub
        End If

        txtResult.Text = ""

        '前回のオーバーレイ消去
        frmDisplayEx.AxZenlanoDisplayEx1.ClearOverlay()

        'オーバーレイ
        frmDisplayEx.AxZenlanoDisplayEx1.PenColor = Color.FromArgb(0, 0, 255)
        ' Circles use the pen color and density labels the font color, both set once for the whole
        ' loop.
        frmDisplayEx.AxZenlanoDisplayEx1.FontColor = Color.FromArgb(255, 0, 0)

        '検査点の平均濃度を測定
        intPos = 0
        ' intPos rises in step with the angle, so m_intStandardDensity(intPos) is the standard for
        ' the point at intPos * pitch degrees; btnExecute_Click reads the array in the same order.
        For intSearchAngle = 0 To 360 Step m_intCheckCirclePitch
            '検査点
            intX = m_OuterCircle.x + m_OuterCircle.radius * Math.Cos(intSearchAngle * PI / 180.0)
            intY = m_OuterCircle.y + m_OuterCircle.radius * Math.Sin(intSearchAngle * PI / 180.0)
            ' Standards are read from the current image on the unshifted outer circle; only the
            ' search below supplies a position reference.
            m_intStandardDensity(intPos) = CalcAverage(intX, intY)

            '検査円の描画
            fvCurrentCircle.x = intX
            fvCurrentCircle.y = intY
            fvCurrentCircle.radius = m_intCheckCircleRadius
            frmDisplayEx.AxZenlanoDisplayEx1.DrawData(0, fvCurrentCircle)

            '濃度描画
            fvPoint.x = intX
            fvPoint.y = intY
            frmDisplayEx.AxZenlanoDisplayEx1.DrawText(0, fvPoint, Str(m_intStandardDensity(intPos)))

            intPos += 1
        Next intSearchAngle

        'サーチエリア描画
        frmDisplayEx.AxZenlanoDisplayEx1.PenColor = Color.FromArgb(0, 0, 255)
        frmDisplayEx.AxZenlanoDisplayEx1.DrawData(0, m_GSearchExeRegion)

        'パターンサーチ実行
        If DoSearch(fvSearchResult) = 0 Then
            '基準点を取得
            frmDisplayEx.AxZenlanoDisplayEx1.DrawData(0, fvSearchResult)
            ' m_StandardPoint changes only on a successful search; after a failed one the
            ' densities above are new but the reference point is the earlier one.
            m_StandardPoint.x = fvSearchResult.x
            m_StandardPoint.y = fvSearchResult.y
        End If

    End Sub

    '******************************************************************************
    '*  機能     : 「実行」ボタンクリック
    '*  返り値   : なし
    '*  機能説明 : パターンサーチで位置を補正し、検査点の濃度を基準濃度と比較する。
    '*  備考     : なし
    '******************************************************************************
    Private Sub btnExecute_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExecute.Click

        Dim dblProcessTime As Double            '処理時間
        Dim intSearhAngle As Integer            '検査角
        Dim intPosNum As Integer                '検査番号
        Dim intSearchX As Integer               '検査中心座標
        Dim intSearchY As Integer               '検査中心座標
        Dim intTempX As Integer                 '仮検査円中心x座標
        Dim intTempY As Integer                 '仮検査円中心y座標
        Dim intPointDensity As Integer          '検査点濃度
        Dim intNGNum As Integer                 'NG数
        Dim fvSearchResult As New FVDATASLib.FvSearchResult    'サーチ結果
        Dim fvPoint As New FVDATASLib.FvPoint   'text描画位置格納
        Dim fvCurrentCircle As New FVDATASLib.FvCircle     '検査円
        Dim intX As Integer                     '検査点x座標
        Dim intY As Integer                     '検査点y座標

        'カウンタ初期化
        intPosNum = 0
        intNGNum = 0

        '前回のオーバーレイ消去
        '検査エリアを描画するため検査ボタンでは処理を先にずらしている
        frmDisplayEx.AxZenlanoDisplayEx1.ClearOverlay()

        If ApplyChanges() = -1 Then
            Exit Sub
        End If

        ' Timing covers the search, all averaging and the overlay drawing up to StopCount.
        AxZenlanoPerformanceCounter1.StartCount()

        frmDisplayEx.AxZenlanoDisplayEx1.PenColor = Color.FromArgb(0, 0, 255)
        frmDisplayEx.AxZenlanoDisplayEx1.DrawData(0, m_GSearchExeRegion)

        ' When the search fails nothing below runs, so no point is checked and the NG count stays
        ' 0.
        If DoSearch(fvSearchResult) = 0 Then
            'ここまでの処理結果を描画
            frmDisplayEx.AxZenlanoDisplayEx1.PenColor = Color.FromArgb(255, 0, 0)
            frmDisplayEx.AxZenlanoDisplayEx1.DrawData(0, fvSearchResult)

            'ズレ量の算出
            intTempX = fvSearchResult.x - m_StandardPoint.x 'x
            intTempY = fvSearchResult.y - m_StandardPoint.y 'y

            'サーチ位置とずれ量の表示
            txtResult.Text = "サーチ座標 : ( " & Format(fvSearchResult.x, "0.0") & " , " & Format(fvSearchResult.y, "0.0") & " )" & vbCrLf & _
                "ズレＸ : " & Format(intTempX, "") & vbCrLf & "ズレＹ : " & Format(intTempY, "") & vbCrLf

            '検査円には常にズレを加算する
            intSearchX = m_OuterCircle.x + intTempX 'x
            intSearchY = m_OuterCircle.y + intTempY 'y

            '線幅を 2 に変更
            frmDisplayEx.AxZenlanoDisplayEx1.PenWidth = 2

            intPosNum = 0
            'サーチ円のエッジ上に小円を検査円を描画する
            '検査対象点を 100% 内に描画する場合は基準点と検査円の設定半径を
            'グレイサーチエリアに入っているように調整する必要がある。
            For intSearhAngle = 0 To 360 Step m_intCheckCirclePitch
                ' Same angles and rounding as btnSetStandard_Click but centered on the shifted
                ' circle, so point intPosNum lines up with m_intStandardDensity(intPosNum) only
                ' when the pitch has not changed since the standard run.
                intX = intSearchX + m_OuterCircle.radius * Math.Cos(intSearhAngle * PI / 180.0)
                intY = intSearchY + m_OuterCircle.radius * Math.Sin(intSearhAngle * PI / 180.0)

                '検査円の平均濃度を測定
                intPointDensity = CalcAverage(intX, intY)

                '濃度情報を表示
                fvPoint.x = intX
                fvPoint.y = intY
                frmDisplayEx.AxZenlanoDisplayEx1.DrawText(0, fvPoint, Str(intPointDensity))

                'NGの場合はターゲットを描画する
                If m_intStandardDensity(intPosNum) - m_intCheckToleranceLevel > intPointDensity Or _
                    m_intStandardDensity(intPosNum) + m_intCheckToleranceLevel < intPointDensity Then

                    ' Out of band means NG: with standard 120 and tolerance 10, averages from 110
                    ' to 130 pass, while 109 or 131 get a red cross and are counted.
                    frmDisplayEx.AxZenlanoDisplayEx1.PenColor = Color.FromArgb(255, 0, 0)
                    DrawCrossMark(intX, intY)
                    intNGNum += 1
                Else
                    ' The color chosen in either branch is also the one the check circle below is
                    ' drawn with.
                    frmDisplayEx.AxZenlanoDisplayEx1.PenColor = Color.FromArgb(0, 0, 255)
                End If
                '検査円を描画する
                fvCurrentCircle.x = intX
                fvCurrentCircle.y = intY
                fvCurrentCircle.radius = m_intCheckCircleRadius
                frmDisplayEx.AxZenlanoDisplayEx1.DrawData(0, fvCurrentCircle)

                intPosNum += 1
            Next

            '線幅を 1 に戻す
            frmDisplayEx.AxZenlanoDisplayEx1.PenWidth = 1

        End If

        'ストップウォッチを止め、処理時間を表示
        AxZenlanoPerformanceCounter1.StopCount(dblProcessTime)
        ' Time and NG count are placed in front of the search text written earlier in this
        ' handler.
        txtResult.Text = "処理時間 : " & Format(dblProcessTime, "0.00ms") & vbCrLf & _
            "ＮＧ数 : " & Format(intNGNum, "") & vbCrLf & vbCrLf & txtResult.Text

    End Sub

    '******************************************************************************
    '*  機能     : 指定された検査位置に×印を描画する
    '*  返り値   : なし
    '*  機能説明 : int_x,int_y を中心として縦横 10 ドットのクロスマークを描画する。
    '*  備考     : なし
    '******************************************************************************
    Private Sub DrawCrossMark(ByVal int_x As Integer, ByVal int_y As Integer)

        Dim fvCrossMark As New FVDATASLib.FvLineSegment

        ' Two diagonals through the center, each spanning ±5 pixels, form an X; for center (100,
        ' 100) they run (95, 95)-(105, 105) and (95, 105)-(105, 95).
        fvCrossMark.xs = int_x - 5
        fvCrossMark.ys = int_y - 5
        fvCrossMark.xe = int_x + 5
        fvCrossMark.ye = int_y + 5
        frmDisplayEx.AxZenlanoDisplayEx1.DrawData(0, fvCrossMark)

        fvCrossMark.xs = int_x - 5
        fvCrossMark.ys = int_y + 5
        fvCrossMark.xe = int_x + 5
        fvCrossMark.ye = int_y - 5
        frmDisplayEx.AxZenlanoDisplayEx1.DrawData(0, fvCrossMark)

    End Sub

    '******************************************************************************
    '*  機能     : 「サンプル実行」ボタンクリック
    '*  返り値   : なし
    '*  機能説明 : サンプル画像とパターンを読み込み、基準計測と検査を順に実行する。
    '*  備考     : なし
    '******************************************************************************
    Private Sub btnDoSample_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDoSample.Click

        'サンプルマスタ読み込み
        AxZenlanoFileAccess1.FilePath() = My.Application.Info.DirectoryPath & "\sample1.bmp"
        ' Sample files are read from the application's own directory, not from m_strDirectory.
        Try
            AxZenlanoFileAccess1.LoadBitmap(AxZenlanoImage1.GetOcx)
        Catch ex As Exception
            ' GetErrReport below gives the code of the failure.
        End Try
        Dim intErr As Integer
        ' The exception is swallowed above; the code from GetErrReport decides instead, and any
        ' nonzero value stops the sample run.
        AxZenlanoFileAccess1.GetErrReport(intErr)
        If intErr <> 0 Then
            MsgBox("sample1.bmpが読み込めませんでした")
            Exit Sub
        End If
        frmDisplayEx.AxZenlanoDisplayEx1.ClearOverlay()
        frmDisplayEx.AxZenlanoDisplayEx1.DrawImage(AxZenlanoImage1.GetOcx)

        ' Each MsgBox pauses the run so the current step can be seen before the next one starts.
        MsgBox("マスタ画像読み込み")

        AxZenlanoPattern1.LoadPattrenFileName = My.Application.Info.DirectoryPath & "\sample.pat"
        Try
            AxZenlanoPattern1.Load()
        Catch ex As Exception
            ' GetErrReport below gives the code of the failure.
        End Try
        ' intErr is reused; GetErrReport overwrites it with the pattern control's own code.
        AxZenlanoPattern1.GetErrReport(intErr)
        If intErr <> 0 Then
            MsgBox("sample.patが読み込めませんでした")
            Exit Sub
        End If

        'サンプル外周円設定
        m_OuterCircle.x = 192.0
        m_OuterCircle.y = 300.0
        m_OuterCircle.radius = 93.0

        ' The handlers are called directly, so ApplyChanges inside them reads whatever the text
        ' boxes hold now; an invalid field stops that step with its message, yet the sample run
        ' carries on.
        btnSetStandard_Click(sender, e)

        MsgBox("パタン読込み＆基準測定")

        'サンプル検査対象画像読み込み
        AxZenlanoFileAccess1.FilePath() = My.Application.Info.DirectoryPath & "\sample2.bmp"
        Try
            AxZenlanoFileAccess1.LoadBitmap(AxZenlanoImage1.GetOcx)
        Catch ex As Exception
            ' GetErrReport below gives the code of the failure.
        End Try
        AxZenlanoFileAccess1.GetErrReport(intErr)
        If intErr <> 0 Then
            MsgBox("sample2.bmpが読み込めませんでした")
            Exit Sub
        End If
        frmDisplayEx.AxZenlanoDisplayEx1.ClearOverlay()
        frmDisplayEx.AxZenlanoDisplayEx1.DrawImage(AxZenlanoImage1.GetOcx)

        MsgBox("処理画像読み込み")

        ' The inspection compares against the standards and m_StandardPoint just recorded from
        ' sample1.bmp.
        btnExecute_Click(sender, e)

        MsgBox("アライメント＆検査実行")

    End Sub

    '******************************************************************************
    '*  機能     : グレイサーチ エラーコードをエラーメッセージに変換する
    '*  返り値   : エラーメッセージ
    '*  機能説明 : エラーメッセージをユーザーに提示できるメッセージに変換する
    '*  備考     : なし
    '******************************************************************************
    Public Function GetCorrelationErrMesg(ByVal intErr As Integer) As String

        ' Only the listed codes get specific text; every other value, negative ones included,
        ' gives the unknown-error message.
        Select Case intErr

            Case 0
                GetCorrelationErrMesg = "エラー無し"

            Case 5001
                GetCorrelationErrMesg = "パタンが存在していません。"

            Case 5005
                GetCorrelationErrMesg = "パラメータが違います。"

            Case 5006
                GetCorrelationErrMesg = "型が違います。"

            Case 5007
                GetCorrelationErrMesg = "パタン画像が一定のため、登録できません。"

            Case 5008
                GetCorrelationErrMesg = "パタンとマスクのサイズが一致していません。"

            Case 5009
                GetCorrelationErrMesg = "パラメータにNULL値が指定されました。"

            Case 5010
                GetCorrelationErrMesg = "メモリの確保に失敗しました。"

            Case 5022
                GetCorrelationErrMesg = "パタンが指定されていません。"

            Case Else
                GetCorrelationErrMesg = "不明なエラー"

        End Select

    End Function

    '******************************************************************************
    '*  機能     : PatternMatching エラーコードをエラーメッセージに変換する
    '*  返り値   : エラーメッセージ
    '*  機能説明 : エラーメッセージをユーザーに提示できるメッセージに変換する
    '*  備考     : なし
    '******************************************************************************
    Public Function GetPatternErrMesg(ByVal intErr As Integer) As String

        ' Same scheme as GetCorrelationErrMesg for the pattern control's codes; any value not
        ' listed gives the unknown-error message.
        Select Case intErr

            Case 0
                GetPatternErrMesg = "エラー無し"

            Case 9502
                GetPatternErrMesg = "サポートされていないイメージタイプです。"

            Case 9505
                GetPatternErrMesg = "パラメータが違います。"

            Case 9506
                GetPatternErrMesg = "引数の型が違います。"

            Case 9510
                GetPatternErrMesg = "メモリの確保に失敗しました。"

            Case 9531
                GetPatternErrMesg = "パスの指定が間違っています。"

            Case 9533
                GetPatternErrMesg = "パターンが存在しません。"

            Case 9540
                GetPatternErrMesg = "パタンが存在しません。"

            Case Else
                GetPatternErrMesg = "不明なエラー"

        End Select

    End Function

    '******************************************************************************
    '*  機能     : 入力キャラクターを半角数字に制限する
    '*  返り値   : なし
    '*  機能説明 : 0～9、-、BackSpace 以外の入力を無視する
    '*  備考     : なし
    '******************************************************************************
    Private Sub txtCondition_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtCondition.KeyPress, txtThreshold.KeyPress, txtMiddleThreshold.KeyPress, txtCheckCircleAnglePitch.KeyPress, txtCheckCircleRadius.KeyPress, txtCheckToleranceLevel.KeyPress

        ' Digits, backspace and minus are let through; setting Handled to True drops every other
        ' typed character in all six boxes. Ranges are still enforced in ApplyChanges, which
        ' rejects text such as -5 by its bounds or 1-2 through TryParse.
        If ((("0"c <= e.KeyChar) And (e.KeyChar <= "9"c)) Or e.KeyChar = vbBack Or e.KeyChar = "-"c) Then
            e.Handled = False
        Else
            e.Handled = True
        End If

    End Sub

End Class
