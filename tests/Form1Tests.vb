''' <summary>
''' These xUnit facts drive the application's main form the way a user would, and they assert on its
''' controls, its public fields and the text of each message box it opens. The constructor shows the
''' form from My.Forms, and Dispose tears it down again. In between, facts change controls or click
''' buttons through Answer, which runs the action while a 50 ms timer closes every message box with
''' a chosen DialogResult and collects the box's text. Pump spins the message loop so that the
''' form's own timers can tick, and PickDate raises the calendar's selection event by reflection.
''' </summary>
Public Class Form1Tests
    Implements IDisposable

    ''' <summary>
    ''' This is the single form shared by every helper in one fact; Dispose releases it after the
    ''' fact ends.
    ''' </summary>
    Private ReadOnly form As Form1

    ' プログラムと同じく My.Forms の Form1 を作って表示します（Load で一覧と日数が設定されます）。
    Public Sub New()
        ' The expected strings are built with CStr(Date) and the "ddd" format, both of which
        ' depend on the current culture, so the culture is fixed before the form loads.
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("ja-JP")
        ' The My.Forms default instance hands back a new form whenever the previous fact's form
        ' has been disposed.
        form = Global.quavinor.My.MyProject.Forms.Form1
        form.Show()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        form.Dispose()
    End Sub

    ' action を実行し、その間に開いたメッセージ ボックスを reply で閉じて、その文を返します。
    ' Mono のメッセージ ボックスは、その文を msgbox_text に持ちます。
    Private Function Answer(action As Action, Optional reply As DialogResult = DialogResult.OK) As List(Of String)
        Dim texts As New List(Of String)
        ' A Windows Forms Timer ticks on this same thread, so it can only fire while action is
        ' blocked in a modal message box loop or is pumping messages.
        Dim watcher As New Timer With {.Interval = 50}
        AddHandler watcher.Tick, Sub()
                                     For Each f As Form In Application.OpenForms
                                         If f IsNot form Then
                                             ' This takes the first open form other than the main
                                             ' window and reads its private msgbox_text field. If
                                             ' that type lacks the field, GetField returns Nothing
                                             ' and the call throws.
                                             texts.Add(CStr(f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(f)))
                                             ' Setting DialogResult on a modal form closes it, so
                                             ' the message box's call returns reply.
                                             f.DialogResult = reply
                                             Exit For
                                         End If
                                     Next
                                 End Sub
        watcher.Start()
        action()
        watcher.Dispose()
        ' The list holds one entry per box that was closed, and it is empty when the action opened
        ' none.
        Return texts
    End Function

    ' until が真になるか seconds 秒たつまで、メッセージを処理します。
    Private Sub Pump(until As Func(Of Boolean), seconds As Double)
        Dim limit As Date = Now.AddSeconds(seconds)
        ' On timeout the loop just returns, leaving the caller's assertion to fail. The 10 ms
        ' sleep keeps the loop from spinning the CPU.
        While Not until() AndAlso Now < limit
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        End While
    End Sub

    Private Function StartTimer() As List(Of String)
        Return Answer(Sub() form.Button1.PerformClick())
    End Function

    <Fact>
    Public Sub StartShowsTheWindowWithItsLists()
        Assert.Equal("quavinor", form.Text)
        Assert.NotNull(form.Icon)
        Assert.Equal("0", form.TextBox1.Text)
        Assert.Equal(24, form.ComboBox.Items.Count)
        Assert.Equal("23", form.ComboBox.Items(23))
        Assert.Equal("59", form.ComboBox2.Items(59))
        Assert.Equal("59", form.ComboBox3.Items(59))
        Assert.Equal({"シャットダウン", "再起動", "ログオフ"}, form.ComboBox1.Items.Cast(Of String)())
        Assert.Equal("スタート", form.Button1.Text)
        Assert.True(form.Button1.Enabled)
        Assert.Equal("ストップ", form.Button2.Text)
        Assert.False(form.Button2.Enabled)
        Assert.Equal("About", form.Button3.Text)
    End Sub

    <Fact>
    Public Sub ClockShowsTheCurrentTime()
        ' The time is captured before and after the wait, so the label matches even if a second
        ' boundary passes during Pump. The label reads "Label5" until the clock's first tick.
        Dim before As String = "現在時刻:" & Now.ToString("yyyy/MM/dd (ddd) HH:mm:ss")
        Pump(Function() form.Label5.Text <> "Label5", 2)
        Dim after As String = "現在時刻:" & Now.ToString("yyyy/MM/dd (ddd) HH:mm:ss")
        Assert.Contains(form.Label5.Text, {before, after})
    End Sub

    <Fact>
    Public Sub TypedDigitsBecomeTheDayAndAnEmptyBoxIsZero()
        form.TextBox1.Text = "12"
        Assert.Equal(12, form.DAY)
        form.TextBox1.Text = ""
        Assert.Equal(0, form.DAY)
    End Sub

    <Fact>
    Public Sub OtherTextInTheDayBoxIsRefusedAndCleared()
        form.TextBox1.Text = "5"
        ' Setting Text raises TextChanged synchronously, so the refusal box opens inside this
        ' action.
        Dim texts = Answer(Sub() form.TextBox1.Text = "abc")
        Assert.Equal({"半角数字を入力してください。"}, texts)
        Assert.Equal("", form.TextBox1.Text)
        Assert.Equal(0, form.DAY)
    End Sub

    ' 利用者がカレンダーで日付を選んだときと同じく、DateSelected を起こします。
    Private Sub PickDate(d As Date)
        ' SetDate only moves the selection; the DateSelected handler runs only when the protected
        ' OnDateSelected is invoked.
        form.MonthCalendar1.SetDate(d)
        Dim raise = GetType(MonthCalendar).GetMethod("OnDateSelected", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        raise.Invoke(form.MonthCalendar1, {New DateRangeEventArgs(d, d)})
    End Sub

    <Fact>
    Public Sub PickedDateGivesTheDaysFromTodayNegativeWhenPast()
        PickDate(Date.Today.AddDays(5))
        Assert.Equal(5, form.DAY)
        PickDate(Date.Today.AddDays(-3))
        Assert.Equal("-3", form.TextBox1.Text)
        Assert.Equal(-3, form.DAY)
    End Sub

    <Fact>
    Public Sub ListsSetTheTimeAndTask()
        form.ComboBox.SelectedIndex = 5
        form.ComboBox2.SelectedIndex = 30
        form.ComboBox3.SelectedIndex = 15
        form.ComboBox1.SelectedIndex = 2
        Assert.Equal({5, 30, 15}, {form.HOUR, form.MINUTE, form.SECOND})
        Assert.Equal("ログオフ", form.TASK)
    End Sub

    <Fact>
    Public Sub StartSetsTheTargetAndRunsTheCountdown()
        form.TextBox1.Text = "1"
        form.ComboBox.SelectedIndex = 3
        form.ComboBox2.SelectedIndex = 4
        form.ComboBox3.SelectedIndex = 5
        form.ComboBox1.SelectedIndex = 1
        ' One day plus 3:04:05 gives tomorrow at 03:04:05. At midnight CStr(target) yields the
        ' date alone, which matches the message format.
        Dim target As Date = Date.Today.AddDays(1)
        Assert.Equal({CStr(target) & "の3時4分5秒に再起動します"}, StartTimer())
        Assert.Equal(target.Add(New TimeSpan(3, 4, 5)), form.TASKTIME)
        Assert.True(form.Timer2.Enabled)
        Assert.False(form.Button1.Enabled)
        Assert.True(form.Button2.Enabled)
    End Sub

    <Fact>
    Public Sub StartRefusesATimeUnder60SecondsAhead()
        Dim soon As Date = Now.AddSeconds(30)
        ' The day count comes from soon.Date, so crossing midnight still works. For example, at
        ' 23:59:45 soon is 00:00:15 tomorrow and the box gets "1".
        form.TextBox1.Text = CStr((soon.Date - Date.Today).Days)
        form.ComboBox.SelectedIndex = soon.Hour
        form.ComboBox2.SelectedIndex = soon.Minute
        form.ComboBox3.SelectedIndex = soon.Second
        Assert.Equal({"60秒以降の将来の時刻を指定してください"}, StartTimer())
        Assert.False(form.Timer2.Enabled)
        Assert.True(form.Button1.Enabled)
    End Sub

    <Fact>
    Public Sub StartRefusesADayPast9999()
        ' 3,000,000 days is roughly 8,200 years ahead, well past 9999-12-31.
        form.TextBox1.Text = "3000000"
        Assert.Equal({"本アプリケーションが設定できる時刻はは9999/12/31の23:59:59までです。"}, StartTimer())
        Assert.False(form.Timer2.Enabled)
    End Sub

    <Fact>
    Public Sub CountdownShowsTheTimeLeft()
        form.TextBox1.Text = "1"
        StartTimer()
        ' 1日1時間1分1秒後（表示は1秒を足すため、その1秒前）に目標を移します。
        form.TASKTIME = Now.AddSeconds(90060.5)
        Pump(Function() form.Label6.Text = "残り時間: あと1日1時間1分1秒", 2)
        Assert.Equal("残り時間: あと1日1時間1分1秒", form.Label6.Text)
    End Sub

    <Fact>
    Public Sub TaskRunsThroughTheCommandInterpreterAtZero()
        Dim log As String = IO.Path.GetTempFileName()
        ' ComSpec is pointed at stubs/cmd, four directories above the test output folder, and
        ' CMD_LOG names an empty temp file. The assertions expect one line per run holding the
        ' interpreter arguments.
        Environment.SetEnvironmentVariable("ComSpec", IO.Path.GetFullPath(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "../../../../stubs/cmd")))
        Environment.SetEnvironmentVariable("CMD_LOG", log)
        form.TextBox1.Text = "1"
        form.ComboBox1.SelectedIndex = 1
        StartTimer()
        form.TASKTIME = Now.AddSeconds(1)
        ' Button1 re-enabling shows that the countdown has ended. The log is then polled
        ' separately, because the interpreter may write it later.
        Pump(Function() form.Button1.Enabled, 5)
        Pump(Function() IO.File.ReadAllText(log) <> "", 5)
        Assert.Equal("/c shutdown -r -t 0" & vbLf, IO.File.ReadAllText(log))
        Assert.False(form.Timer2.Enabled)
        Assert.True(form.Button1.Enabled)
        Assert.False(form.Button2.Enabled)
        ' 遅れた Tick やスリープで 0 秒を過ぎていても、タスクは実行されます。
        StartTimer()
        ' A target already 5 s past must still fire once. The label then shows zeros, not a
        ' negative time.
        form.TASKTIME = Now.AddSeconds(-5)
        Pump(Function() form.Button1.Enabled, 5)
        Pump(Function() IO.File.ReadAllLines(log).Length = 2, 5)
        Assert.Equal("/c shutdown -r -t 0" & vbLf & "/c shutdown -r -t 0" & vbLf, IO.File.ReadAllText(log))
        Assert.Equal("残り時間: あと0日0時間0分0秒", form.Label6.Text)
        ' The temp log is removed only if every assertion above passed.
        IO.File.Delete(log)
    End Sub

    <Fact>
    Public Sub StopEndsTheCountdown()
        form.TextBox1.Text = "1"
        StartTimer()
        ' This waits for the first countdown tick, so clearing the label on Stop can be observed.
        Pump(Function() form.Label6.Text <> "残り時間: ", 2)
        Assert.Equal({"停止しました"}, Answer(Sub() form.Button2.PerformClick()))
        Assert.False(form.Timer2.Enabled)
        Assert.Equal("残り時間: ", form.Label6.Text)
        Assert.True(form.Button1.Enabled)
        Assert.False(form.Button2.Enabled)
    End Sub

    <Fact>
    Public Sub AboutShowsTheMakerAndVersion()
        ' The About box text is split into lines, and each line's label is the part before the
        ' full-width colon.
        Dim lines = Answer(Sub() form.Button3.PerformClick()).Single().Split({Environment.NewLine}, StringSplitOptions.None)
        Assert.Equal({"製作者", "ホームページ", "バージョン", "注意"}, lines.Select(Function(l) l.Split("："c)(0)))
    End Sub

    <Fact>
    Public Sub ClosingAsksAndYesCloses()
        ' Close asks for confirmation first. Answering Yes lets the shown form close, which
        ' disposes it.
        Dim texts = Answer(Sub() form.Close(), DialogResult.Yes)
        Assert.StartsWith("閉じるとタイマーは無効になり", texts.Single())
        Assert.True(form.IsDisposed)
    End Sub

    <Fact>
    Public Sub ClosingAnsweredNoKeepsTheWindowAndTimers()
        form.TextBox1.Text = "1"
        StartTimer()
        ' Answering No cancels the close, so the form and both timers keep running.
        Answer(Sub() form.Close(), DialogResult.No)
        Assert.False(form.IsDisposed)
        Assert.True(form.Visible)
        Assert.True(form.Timer1.Enabled)
        Assert.True(form.Timer2.Enabled)
    End Sub
End Class
