''' <summary>
''' Shows a copy of the main form's image and lets the user click up to 100 points, each marked with
''' a cross. On Robust, it checks the weight and the point count, passes the points to the
''' calculation control, runs a robust circle fit and overlays the result for confirmation. If the
''' user accepts, the form sets m_blnIsCircleSet and closes, and the caller reads CheckCircle and
''' then GetCircle. If the user rejects or the fit fails, the overlay and the collected points are
''' cleared so that selection starts again.
''' </summary>
Public Class frmSetCircleRobust

    '作業用の円　
    Private m_Circle As New FVDATASLib.FvCircle
    '既に円がセットされているか
    Private m_blnIsCircleSet As Boolean

    ''' <summary>
    ''' This flag gates mouse clicks. It is false while a fit runs and its confirmation box is open,
    ''' so clicks then add no points.
    ''' </summary>
    Private m_blnIsSelecting As Boolean

    ''' <summary>
    ''' An upper bound of 100 gives 101 slots, but the mouse handler fills only indices 0 to 99.
    ''' </summary>
    Private m_intPointDataX(100) As Integer
    Private m_intPointDataY(100) As Integer

    'コマンドボタンで選択された点の数
    Private m_intPointNum As Integer



    Private Sub frmSetCircleRobust_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        m_intPointNum = 0
        m_blnIsSelecting = True
        m_blnIsCircleSet = False

        'イメージのコピー
        frmMain.AxZenlanoImage1.CopyTo(AxZenlanoImage1.GetOcx)
        ' The display is created before the copied image is drawn on it.
        AxZenlanoDisplayEx1.CreateDisplay()

        'プレビュー用ディスプレイにイメージを表示
        AxZenlanoDisplayEx1.DrawImage(AxZenlanoImage1.GetOcx)

        lblMessage.Text = "指定点に対してロバスト推定を行い、外周円を決定します。" & vbCrLf & _
                            "円周上の点を３個以上指定後、実行ボタンを押してください"

    End Sub

    ''' <summary>
    ''' This is true only after the user accepted a fit. Check it before GetCircle, which otherwise
    ''' copies the untouched working circle.
    ''' </summary>
    Public ReadOnly Property CheckCircle() As Boolean
        Get
            CheckCircle = m_blnIsCircleSet
        End Get
    End Property

    ''' <summary>
    ''' The values are copied into the caller's object, so the caller never holds a reference to
    ''' m_Circle.
    ''' </summary>
    Public Sub GetCircle(ByVal pCircle As FVDATASLib.FvCircle)
        pCircle.x = m_Circle.x
        pCircle.y = m_Circle.y
        pCircle.radius = m_Circle.radius
    End Sub

    Private Sub AxZenlanoDisplayEx1_MouseDownEvent(ByVal sender As Object, ByVal e As AxFVXCOMDISPLAYEXLib._IZenlanoDisplayExEvents_MouseDownEvent) Handles AxZenlanoDisplayEx1.MouseDownEvent
        If m_blnIsSelecting = True Then
            ' The 100th click is stored at index 99 and the count becomes 100, so the 101st click
            ' is refused.
            If m_intPointNum < 100 Then
                m_intPointDataX(m_intPointNum) = e.x
                m_intPointDataY(m_intPointNum) = e.y

                DrawCrossMark(e.x, e.y)

                m_intPointNum = m_intPointNum + 1
            Else
                MsgBox("100点以上は指定できません", MsgBoxStyle.OkOnly, "エラー")
            End If
        End If
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        m_blnIsCircleSet = False
        Me.Close()
    End Sub

    Private Sub btnRobust_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRobust.Click
        ' The weight must parse as a Double and be zero or more; zero is accepted. Text such as
        ' "1.2.3", which KeyPress lets through, fails TryParse and is refused.
        Dim dbl_robust_weight As Double, i As Integer, err_report As Integer
        Dim pnt1 As New FVDATASLib.FvPoint

        '重みの値を確認
        If Not Double.TryParse(txtRobustWeight.Text, dbl_robust_weight) Or dbl_robust_weight < 0 Then
            MsgBox("重みの値が不正です", MsgBoxStyle.OkOnly Or MsgBoxStyle.Exclamation, "エラー")
            Exit Sub
        End If



        ' Fewer than three points cannot determine a circle.
        If m_intPointNum >= 3 Then
            m_blnIsSelecting = False
            'ロバスト推定用計算データとして座標を登録
            For i = 0 To m_intPointNum - 1
                pnt1.x = m_intPointDataX(i)
                pnt1.y = m_intPointDataY(i)
                ' Points go into slots 0 to n−1, and CalcCircle_Robust is told n so that it uses
                ' exactly those slots.
                AxZenlanoCalcData1.SetPoint(i, pnt1)
            Next

            'ロバスト推定を行う。
            AxZenlanoCalcData1.CalcCircle_Robust(m_intPointNum, dbl_robust_weight)
            ' Any nonzero err_report is treated as a failed fit.
            AxZenlanoCalcData1.GetErrReport(err_report)

            'ロバスト推定が正常に終了した場合、
            If err_report = 0 Then
                '結果を取得
                AxZenlanoCalcData1.CalcCircle_GetResult(m_Circle)
                '円にオーバーレイ
                AxZenlanoDisplayEx1.DrawData(0, m_Circle)
                ' Pending messages are processed so the circle overlay can be painted before the
                ' modal confirmation box blocks the form.
                System.Windows.Forms.Application.DoEvents()
                '結果を確認
                If MsgBox("この結果で良いですか？", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                    m_blnIsCircleSet = True
                    Me.Close()
                Else
                    AxZenlanoDisplayEx1.ClearOverlay()
                    m_blnIsCircleSet = False
                    m_blnIsSelecting = True
                    ' Setting the count to zero discards the points, because later clicks
                    ' overwrite the array from index 0.
                    m_intPointNum = 0
                End If
            Else
                MsgBox("ロバスト推定に失敗しました。" & vbCrLf & _
                        "座標データをクリアします。", MsgBoxStyle.OkOnly, "エラー")
                AxZenlanoDisplayEx1.ClearOverlay()
                m_blnIsCircleSet = False
                m_blnIsSelecting = True
                m_intPointNum = 0

            End If
        Else
            MsgBox("指定点が少なすぎます。", MsgBoxStyle.OkOnly, "エラー")
        End If

    End Sub

    ''' <summary>
    ''' Draws two blue diagonals 10 pixels across. For example, a click at (50,60) draws
    ''' (45,55)-(55,65) and (45,65)-(55,55).
    ''' </summary>
    Private Sub DrawCrossMark(ByVal int_x As Integer, ByVal int_y As Integer)

        Dim pLine As New FVDATASLib.FvLineSegment

        AxZenlanoDisplayEx1.PenColor = System.Drawing.Color.FromArgb(0, 0, 255)

        pLine.xs = int_x - 5
        pLine.ys = int_y - 5
        pLine.xe = int_x + 5
        pLine.ye = int_y + 5
        AxZenlanoDisplayEx1.DrawData(0, pLine)

        pLine.xs = int_x - 5
        pLine.ys = int_y + 5
        pLine.xe = int_x + 5
        pLine.ye = int_y - 5
        AxZenlanoDisplayEx1.DrawData(0, pLine)
    End Sub


    ''' <summary>
    ''' Only digits, backspace and '.' are accepted while typing, so a minus sign cannot be entered
    ''' from the keyboard.
    ''' </summary>
    Private Sub txtRobustWeight_KeyPress(ByVal sender As Object, _
        ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtRobustWeight.KeyPress
        '入力された文字が数字かどうか調べる
        If ("0"c <= e.KeyChar And e.KeyChar <= "9"c) Or _
            e.KeyChar = vbBack Or e.KeyChar = "."c Then
            '数字が入力された場合はそのまま表示
            e.Handled = False
        Else
            '数字以外が入力された場合は、イベントをキャンセルする
            e.Handled = True
        End If
    End Sub
End Class
