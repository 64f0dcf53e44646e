Imports System.Reflection

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Drives the program's forms as a user would: calls a form's handler as its button does, and
''' answers the dialogs that the handler opens, in order, from a Windows Forms timer.
''' </summary>
Public Module Ui

    ''' <summary>The text of every message box answered since the last Answer call.</summary>
    Public ReadOnly Messages As New List(Of String)

    ''' <summary>A folder of the run's own, for the files the tests write; the file dialogs start in it.</summary>
    Public ReadOnly TempDir As String = IO.Directory.CreateDirectory(IO.Path.Combine(IO.Path.GetTempPath(), "CircleAverage.Tests", Guid.NewGuid().ToString())).FullName

    Private ReadOnly Pending As New Queue(Of Action(Of Form))
    Private ReadOnly Answered As New HashSet(Of Form)
    Private ReadOnly Seen As New Dictionary(Of Form, Integer)
    Private WithEvents Ticker As Timer

    Private Invoker As Control

    ''' <summary>
    ''' Runs a test's body on the one thread that runs every form of the tests, with its own message
    ''' loop: a form must not be shown while forms of another, idle thread are open.
    ''' </summary>
    Public Sub Run(ByVal body As Action)
        If Invoker Is Nothing Then
            Dim ready As New Threading.ManualResetEvent(False)
            Dim thread As New Threading.Thread(Sub()
                                                   Invoker = New Control()
                                                   Invoker.CreateControl()
                                                   ready.Set()
                                                   Application.Run()
                                               End Sub)
            thread.IsBackground = True
            thread.SetApartmentState(Threading.ApartmentState.STA)
            thread.Start()
            ready.WaitOne()
        End If
        Dim failure As Exception = Nothing
        Invoker.Invoke(Sub()
                           Try
                               body()
                           Catch ex As Exception
                               failure = ex
                           End Try
                       End Sub)
        If failure IsNot Nothing Then Runtime.ExceptionServices.ExceptionDispatchInfo.Capture(failure).Throw()
    End Sub

    ''' <summary>A fresh main form, with what frmMain_Load sets up before the user acts.</summary>
    Public Function NewMain() As CircleAverage.frmMain
        CircleAverage.My.MyProject.Forms.frmMain = Nothing
        Dim main = CircleAverage.My.MyProject.Forms.frmMain
        main.cmbSearchMode.Items.AddRange({"通常のパターン", "黒い線のパターン", "白い線のパターン", "不安定パターン"})
        main.cmbSearchMode.SelectedIndex = 0
        main.cmbPrecision.Items.AddRange({"通常精度", "高精度", "超高精度"})
        main.cmbPrecision.SelectedIndex = 0
        Dim display = CircleAverage.My.MyProject.Forms.frmDisplayEx
        display.Show()
        display.AxZenlanoDisplayEx1.CreateDisplay()
        display.AxZenlanoDisplayEx1.DrawImage(main.AxZenlanoImage1.GetOcx)
        main.GetType().GetField("m_strDirectory", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(main, TempDir)
        Dim region = CType(Field(main, "m_GSearchExeRegion"), FVDATASLib.FvRectangle)
        region.xs = -1 : region.ys = -1 : region.xe = -1 : region.ye = -1
        Dim circle = CType(Field(main, "m_OuterCircle"), FVDATASLib.FvCircle)
        circle.x = 200 : circle.y = 200 : circle.radius = 100
        Return main
    End Function

    ''' <summary>What frmDisplayEx shows: the image and its overlay.</summary>
    Public Function Shown() As Bitmap
        Dim shot As New Bitmap(512, 480)
        CircleAverage.My.MyProject.Forms.frmDisplayEx.AxZenlanoDisplayEx1.DrawToBitmap(shot, New Rectangle(0, 0, 512, 480))
        Return shot
    End Function

    Public Function Field(ByVal target As Object, ByVal name As String) As Object
        Return target.GetType().GetField(name, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(target)
    End Function

    ''' <summary>Calls a private handler (sender, e) of the form, as its control's event would.</summary>
    Public Sub Click(ByVal target As Form, ByVal handler As String)
        Try
            target.GetType().GetMethod(handler, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(target, {target, EventArgs.Empty})
        Catch ex As TargetInvocationException
            Throw ex.InnerException
        End Try
    End Sub

    ''' <summary>Queues the answers to the next dialogs, one each, in the order they open.</summary>
    Public Sub Answer(ByVal ParamArray answers() As Action(Of Form))
        Messages.Clear()
        Pending.Clear()
        Answered.Clear()    ' a dialog component shows the same form each time
        Seen.Clear()
        For Each a In answers
            Pending.Enqueue(a)
        Next
        ' A timer ticks on the thread that made it: the one whose dialogs it answers.
        If Ticker IsNot Nothing Then Ticker.Dispose()
        Ticker = New Timer With {.Interval = 50}
        Ticker.Start()
    End Sub

    Private Sub Ticker_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles Ticker.Tick
        Dim dialog = Application.OpenForms.Cast(Of Form)().LastOrDefault(Function(f) f.Modal AndAlso f.Visible AndAlso Not Answered.Contains(f))
        If dialog Is Nothing Then Return
        ' As a user would, wait until the dialog is ready: Mono's file dialog deadlocks when it is
        ' accepted while it still lists its folder.
        Seen(dialog) = If(Seen.ContainsKey(dialog), Seen(dialog), 0) + 1
        If Seen(dialog) < 6 Then Return
        Answered.Add(dialog)
        Dim text = dialog.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
        If text IsNot Nothing Then Messages.Add(CStr(text.GetValue(dialog)))
        If Pending.Count = 0 Then
            Ticker.Stop()
            dialog.Close()
        Else
            Pending.Dequeue()(dialog)
        End If
    End Sub

    ''' <summary>Presses the button with that text (OK, Yes, No in a message box).</summary>
    Public Function Press(ByVal caption As String) As Action(Of Form)
        Return Sub(f) Controls(f).OfType(Of Button)().First(Function(b) b.Text = caption).PerformClick()
    End Function

    ''' <summary>Fills the named fields, then presses the dialog's accept button.</summary>
    Public Function Fill(ByVal ParamArray nameValue() As String) As Action(Of Form)
        Return Sub(f)
                   For i = 0 To nameValue.Length - 1 Step 2
                       Dim name = nameValue(i)
                       Controls(f).First(Function(c) c.Name = name).Text = nameValue(i + 1)
                   Next
                   CType(f.AcceptButton, Button).PerformClick()
               End Sub
    End Function

    ''' <summary>Types the file name into a file dialog and accepts it.</summary>
    Public Function FileName(ByVal path As String) As Action(Of Form)
        Return Sub(f)
                   Controls(f).OfType(Of ComboBox)().First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown).Text = path
                   ' Mono's file dialog stops its thumbnail thread under a lock that the thread holds while it
                   ' waits for this thread: take that lock first, pumping messages until it is free.
                   Dim view = Controls(f).First(Function(c) c.GetType().Name = "MWFFileView")
                   Dim creator = Field(view, "thumbCreator")
                   Dim gate = If(creator Is Nothing, New Object, Field(creator, "lockobject"))
                   While Not Threading.Monitor.TryEnter(gate)
                       Application.DoEvents()
                   End While
                   Try
                       CType(f.AcceptButton, Button).PerformClick()
                   Finally
                       Threading.Monitor.Exit(gate)
                   End Try
               End Sub
    End Function

    Public Function Cancel() As Action(Of Form)
        Return Sub(f) CType(f.CancelButton, Button).PerformClick()
    End Function

    Private Function Controls(ByVal parent As Control) As IEnumerable(Of Control)
        Return parent.Controls.Cast(Of Control)().SelectMany(Function(c) {c}.Concat(Controls(c)))
    End Function

End Module
