''' <summary>
''' Schedules a Windows shutdown, restart or log-off for a chosen future date and time, then counts
''' down to it on screen. The Load handlers fill the hour, minute, second and action drop-downs, and
''' their selection handlers copy the choices into the shared HOUR, MINUTE, SECOND and TASK fields.
''' The text box and calendar feed DAY, an offset in days from dtToday. Button1 checks these fields,
''' builds TASKTIME and enables Timer2, whose ticks show the time left and run the shutdown command
''' once it reaches zero. Button2 cancels by disabling Timer2, while Timer1 only refreshes the clock
''' label.
''' </summary>
Public Class Form1
    ''' <summary>
    ''' dDiff, hDiff, mDiff and sDiff hold the last countdown split into days, hours, minutes and
    ''' seconds. Button1 also uses sDiff briefly for the raw gap in seconds.
    ''' </summary>
    Public dDiff As Long
    Public hDiff As Long
    Public mDiff As Long
    Public sDiff As Long
    ''' <summary>
    ''' The target moment, set by Button1 and read again on every Timer2 tick.
    ''' </summary>
    Public TASKTIME As Date
    Public TASKDAY As Date
    ''' <summary>
    ''' Captured once when the form is created, so day offsets stay relative to that date even if
    ''' the program runs past midnight.
    ''' </summary>
    Public dtToday As Date = Date.Today
    ''' <summary>
    ''' Day offset from dtToday, written only by TextBox1_TextChanged; 0 means today.
    ''' </summary>
    Public DAY As Integer
    Public PTDAY As Date
    Public HOUR As Integer
    Public MINUTE As Integer
    Public SECOND As Integer
    ''' <summary>
    ''' Holds the action label, which Timer2_Tick compares by exact text, so it must match the
    ''' ComboBox1 item strings.
    ''' </summary>
    Public TASK As String
    Public START As Integer
    Public S_TASK As Integer
    Public S_DAY As Integer
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ' Whole days from now to the last second of year 9999, the latest Date value; a larger DAY
        ' would push DateAdd past that limit.
        Dim DateLimit As Long = DateDiff("d", Now(), "9999/12/31 23:59:59")
        If DAY > DateLimit Then MsgBox("本アプリケーションが設定できる時刻はは9999/12/31の23:59:59までです。") : Exit Sub '指定できる日数制限
        If DAY < 0 Then MsgBox("60秒以降の将来の時刻を指定してください") : Exit Sub '過去の日付（DateAddが最小の日付を下回らないように）


        ' Midnight of the chosen day; for example DAY = 2 gives the day after tomorrow at 00:00.
        PTDAY = DateAdd("d", DAY, dtToday)
        ' Assigning the string to a Date relies on VB's implicit culture-based parsing; hour 9,
        ' minute 5, second 0 gives "<date> 9時5分0秒".
        TASKTIME = PTDAY & " " & HOUR & "時" & MINUTE & "分" & SECOND & "秒"      ' 書式が不正だと例外が発生

        ' Positive when the target lies ahead; a target 90 seconds away gives 90 and is accepted.
        sDiff = DateDiff("s", Now, TASKTIME)
        ' The target must be at least 60 seconds ahead. A past time, such as an hour already gone
        ' today, is also rejected here. A negative DAY from the calendar was rejected above.
        If sDiff > 59 Then      '最低60秒後

            TASKDAY = DateValue(PTDAY)
            TASKTIME = PTDAY & " " & HOUR & "時" & MINUTE & "分" & SECOND & "秒"      '指定日時（未来に）
            ' From here Timer2 alone decides when the task fires.
            Timer2.Enabled = True

            ' Button1 is disabled so a second schedule cannot replace TASKTIME mid-countdown;
            ' Button2 becomes the only way to stop.
            Button2.Enabled = True
            Button1.Enabled = False
            MsgBox(PTDAY & "の" & HOUR & "時" & MINUTE & "分" & SECOND & "秒に" & TASK & "します")

        Else        '60秒より近かった場合
            ' The same message covers a target in the past and one fewer than 60 seconds away.
            MsgBox("60秒以降の将来の時刻を指定してください")
        End If

    End Sub

    ''' <summary>
    ''' One of several handlers bound to Me.Load. Each item's text equals its index, so the
    ''' selection handler can store the index as the minute.
    ''' </summary>
    Private Sub ComboBox2_Loaded(sender As Object, e As EventArgs) Handles Me.Load
        '//////////////////////Minute/////////////////////////////
        ComboBox2.Items.Add("0")
        ComboBox2.Items.Add("1")
        ComboBox2.Items.Add("2")
        ComboBox2.Items.Add("3")
        ComboBox2.Items.Add("4")
        ComboBox2.Items.Add("5")
        ComboBox2.Items.Add("6")
        ComboBox2.Items.Add("7")
        ComboBox2.Items.Add("8")
        ComboBox2.Items.Add("9")
        ComboBox2.Items.Add("10")
        ComboBox2.Items.Add("11")
        ComboBox2.Items.Add("12")
        ComboBox2.Items.Add("13")
        ComboBox2.Items.Add("14")
        ComboBox2.Items.Add("15")
        ComboBox2.Items.Add("16")
        ComboBox2.Items.Add("17")
        ComboBox2.Items.Add("18")
        ComboBox2.Items.Add("19")
        ComboBox2.Items.Add("20")
        ComboBox2.Items.Add("21")
        ComboBox2.Items.Add("22")
        ComboBox2.Items.Add("23")
        ComboBox2.Items.Add("24")
        ComboBox2.Items.Add("25")
        ComboBox2.Items.Add("26")
        ComboBox2.Items.Add("27")
        ComboBox2.Items.Add("28")
        ComboBox2.Items.Add("29")
        ComboBox2.Items.Add("30")
        ComboBox2.Items.Add("31")
        ComboBox2.Items.Add("32")
        ComboBox2.Items.Add("33")
        ComboBox2.Items.Add("34")
        ComboBox2.Items.Add("35")
        ComboBox2.Items.Add("36")
        ComboBox2.Items.Add("37")
        ComboBox2.Items.Add("38")
        ComboBox2.Items.Add("39")
        ComboBox2.Items.Add("40")
        ComboBox2.Items.Add("41")
        ComboBox2.Items.Add("42")
        ComboBox2.Items.Add("43")
        ComboBox2.Items.Add("44")
        ComboBox2.Items.Add("45")
        ComboBox2.Items.Add("46")
        ComboBox2.Items.Add("47")
        ComboBox2.Items.Add("48")
        ComboBox2.Items.Add("49")
        ComboBox2.Items.Add("50")
        ComboBox2.Items.Add("51")
        ComboBox2.Items.Add("52")
        ComboBox2.Items.Add("53")
        ComboBox2.Items.Add("54")
        ComboBox2.Items.Add("55")
        ComboBox2.Items.Add("56")
        ComboBox2.Items.Add("57")
        ComboBox2.Items.Add("58")
        ComboBox2.Items.Add("59")
        ' DropDownList blocks typed text, so the selection is always one of the listed values.
        ComboBox2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        ' Changing from no selection to index 0 raises SelectedIndexChanged, which sets MINUTE to
        ' 0 before any user input.
        ComboBox2.SelectedIndex = 0
    End Sub

    Private Sub ComboBox2_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBox2.SelectedIndexChanged
        ' Valid only because the items were added in order starting at 0.
        MINUTE = ComboBox2.SelectedIndex
    End Sub

    ''' <summary>
    ''' Fills seconds 0–59 the same way as the minute list, so the index is the second.
    ''' </summary>
    Private Sub ComboBox3_Loaded(sender As Object, e As EventArgs) Handles Me.Load
        'SECOND
        ComboBox3.Items.Add("0")
        ComboBox3.Items.Add("1")
        ComboBox3.Items.Add("2")
        ComboBox3.Items.Add("3")
        ComboBox3.Items.Add("4")
        ComboBox3.Items.Add("5")
        ComboBox3.Items.Add("6")
        ComboBox3.Items.Add("7")
        ComboBox3.Items.Add("8")
        ComboBox3.Items.Add("9")
        ComboBox3.Items.Add("10")
        ComboBox3.Items.Add("11")
        ComboBox3.Items.Add("12")
        ComboBox3.Items.Add("13")
        ComboBox3.Items.Add("14")
        ComboBox3.Items.Add("15")
        ComboBox3.Items.Add("16")
        ComboBox3.Items.Add("17")
        ComboBox3.Items.Add("18")
        ComboBox3.Items.Add("19")
        ComboBox3.Items.Add("20")
        ComboBox3.Items.Add("21")
        ComboBox3.Items.Add("22")
        ComboBox3.Items.Add("23")
        ComboBox3.Items.Add("24")
        ComboBox3.Items.Add("25")
        ComboBox3.Items.Add("26")
        ComboBox3.Items.Add("27")
        ComboBox3.Items.Add("28")
        ComboBox3.Items.Add("29")
        ComboBox3.Items.Add("30")
        ComboBox3.Items.Add("31")
        ComboBox3.Items.Add("32")
        ComboBox3.Items.Add("33")
        ComboBox3.Items.Add("34")
        ComboBox3.Items.Add("35")
        ComboBox3.Items.Add("36")
        ComboBox3.Items.Add("37")
        ComboBox3.Items.Add("38")
        ComboBox3.Items.Add("39")
        ComboBox3.Items.Add("40")
        ComboBox3.Items.Add("41")
        ComboBox3.Items.Add("42")
        ComboBox3.Items.Add("43")
        ComboBox3.Items.Add("44")
        ComboBox3.Items.Add("45")
        ComboBox3.Items.Add("46")
        ComboBox3.Items.Add("47")
        ComboBox3.Items.Add("48")
        ComboBox3.Items.Add("49")
        ComboBox3.Items.Add("50")
        ComboBox3.Items.Add("51")
        ComboBox3.Items.Add("52")
        ComboBox3.Items.Add("53")
        ComboBox3.Items.Add("54")
        ComboBox3.Items.Add("55")
        ComboBox3.Items.Add("56")
        ComboBox3.Items.Add("57")
        ComboBox3.Items.Add("58")
        ComboBox3.Items.Add("59")
        ComboBox3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        ComboBox3.SelectedIndex = 0
    End Sub

    Private Sub ComboBox3_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBox3.SelectedIndexChanged
        SECOND = ComboBox3.SelectedIndex
    End Sub

    ''' <summary>
    ''' Fills hours 0–23 on a 24-hour clock, so the index is the hour.
    ''' </summary>
    Private Sub ComboBox_Loaded(sender As Object, e As EventArgs) Handles Me.Load
        'HOUR
        ComboBox.Items.Add("0")
        ComboBox.Items.Add("1")
        ComboBox.Items.Add("2")
        ComboBox.Items.Add("3")
        ComboBox.Items.Add("4")
        ComboBox.Items.Add("5")
        ComboBox.Items.Add("6")
        ComboBox.Items.Add("7")
        ComboBox.Items.Add("8")
        ComboBox.Items.Add("9")
        ComboBox.Items.Add("10")
        ComboBox.Items.Add("11")
        ComboBox.Items.Add("12")
        ComboBox.Items.Add("13")
        ComboBox.Items.Add("14")
        ComboBox.Items.Add("15")
        ComboBox.Items.Add("16")
        ComboBox.Items.Add("17")
        ComboBox.Items.Add("18")
        ComboBox.Items.Add("19")
        ComboBox.Items.Add("20")
        ComboBox.Items.Add("21")
        ComboBox.Items.Add("22")
        ComboBox.Items.Add("23")
        ComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        ComboBox.SelectedIndex = 0
    End Sub

    Private Sub ComboBox_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBox.SelectedIndexChanged
        HOUR = ComboBox.SelectedIndex
    End Sub

    ''' <summary>
    ''' Only updates the clock display; "ddd" gives the abbreviated weekday name for the current
    ''' culture.
    ''' </summary>
    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        Dim dt As DateTime = DateTime.Now
        Dim strNow As String = dt.ToString("yyyy/MM/dd (ddd) HH:mm:ss")

        ' ラベル5に表示
        Label5.Text = "現在時刻:" & strNow
    End Sub

    ''' <summary>
    ''' Recomputes the remaining time from Now on each tick, so a late or skipped tick does not make
    ''' the countdown drift.
    ''' </summary>
    Private Sub Timer2_Tick(sender As Object, e As EventArgs) Handles Timer2.Tick
        Dim restSec As Long
        Dim restMin As Long

        Dim diffSec As Long = DateDiff("s", Now, TASKTIME)       ' 秒単位で差額計算
        ' One second is added so the countdown reads 1 second when 1 second is left. The task
        ' fires when nDiff reaches 0, which is when Now is already 1 second past TASKTIME. A late
        ' tick or a sleep can pass that second, so nDiff stops at 0 rather than going below it.
        Dim nDiff As Long = Math.Max(diffSec + 1, 0)      ' 1秒少ないので差額に+1秒（過ぎていたら0）

        ' Example: nDiff 90061 gives dDiff 1 with 3661 left, then hDiff 1 with 61 left, then mDiff
        ' 1 and sDiff 1.
        dDiff = nDiff \ 86400
        restSec = nDiff Mod 86400

        hDiff = restSec \ 3600
        restMin = restSec Mod 3600

        mDiff = restMin \ 60
        restSec = restMin Mod 60

        sDiff = restSec
        Label6.Text = "残り時間: あと" & dDiff & "日" & hDiff & "時間" & mDiff & "分" & sDiff & "秒"
        ' Timer2 is stopped first, so later ticks cannot launch the command a second time.
        If nDiff = 0 Then          ' 1秒以下の時にタスク実行
            'タスクを実行する直前に
            Timer2.Enabled = False
            Button2.Enabled = False
            Button1.Enabled = True

            Dim p As New Process
            ' ComSpec normally points to the command interpreter, and "/c" makes it run one
            ' command and exit.
            p.StartInfo.FileName = Environment.GetEnvironmentVariable("ComSpec")
            ' Shell execution must be off for output redirection and CreateNoWindow to take
            ' effect.
            p.StartInfo.UseShellExecute = False
            p.StartInfo.RedirectStandardOutput = True
            p.StartInfo.RedirectStandardInput = False
            p.StartInfo.CreateNoWindow = True

            ' The option -s shuts down, -r restarts and -l logs off, and -t 0 removes the delay.
            ' Any TASK other than the first two labels falls through to log-off.
            If (TASK = "シャットダウン") Then
                p.StartInfo.Arguments = "/c shutdown -s -t 0"
                p.Start()
            ElseIf (TASK = "再起動") Then
                p.StartInfo.Arguments = "/c shutdown -r -t 0"
                p.Start()
            Else
                p.StartInfo.Arguments = "/c shutdown -l -t 0"
                p.Start()
            End If
        End If
    End Sub

    ''' <summary>
    ''' The item order must match the index mapping in ComboBox1_SelectedIndexChanged and the labels
    ''' tested in Timer2_Tick.
    ''' </summary>
    Private Sub ComboBox1_Loaded(sender As Object, e As EventArgs) Handles Me.Load
        ComboBox1.Items.Add("シャットダウン")
        ComboBox1.Items.Add("再起動")
        ComboBox1.Items.Add("ログオフ")

        ComboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList

        ComboBox1.SelectedIndex = 0

    End Sub

    Private Sub ComboBox1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBox1.SelectedIndexChanged
        ' Index 0 and 1 map directly, and any other index means log-off.
        If ComboBox1.SelectedIndex = 0 Then
            TASK = "シャットダウン"
            S_TASK = 0
        ElseIf ComboBox1.SelectedIndex = 1 Then
            TASK = "再起動"
            S_TASK = 1
        Else
            TASK = "ログオフ"
            S_TASK = 2
        End If

    End Sub


    ''' <summary>
    ''' Counts day boundaries from dtToday to the picked date: tomorrow gives 1 and a past date
    ''' gives a negative number, which Button1 rejects. Writing TextBox1 raises TextChanged, and
    ''' that is how DAY gets updated.
    ''' </summary>
    Private Sub MonthCalendar1_DateSelected(sender As Object, e As DateRangeEventArgs) Handles MonthCalendar1.DateSelected
        Dim DATE2DAY As Long = DateDiff("d", dtToday, MonthCalendar1.SelectionEnd.ToShortDateString)
        TextBox1.Text = DATE2DAY

    End Sub

    ''' <summary>
    ''' Cancels the countdown but keeps the selections, so Button1 can reschedule with the same
    ''' values.
    ''' </summary>
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Button1.Enabled = True
        Button2.Enabled = False
        Timer2.Enabled = False
        MsgBox("停止しました")
        Label6.Text = "残り時間: "


    End Sub

    ''' <summary>
    ''' S_DAY is still 0 here, so the box shows "0" and TextChanged sets DAY to 0.
    ''' </summary>
    Private Sub TextBox1_Loaded(sender As Object, e As EventArgs) Handles Me.Load
        TextBox1.Text = S_DAY
    End Sub

    ''' <summary>
    ''' Values such as "-1" parse and are caught later by Button1. Text beyond the Integer range
    ''' fails to parse and is treated as invalid input.
    ''' </summary>
    Private Sub TextBox1_TextChanged(sender As Object, e As EventArgs) Handles TextBox1.TextChanged
        Dim d As String = TextBox1.Text
        If Integer.TryParse(d, DAY) Then
            '整数へ変換可能な文字列が入力された場合、
            'DAYへテキストボックスに入力された値を代入

            DAY = TextBox1.Text
        ElseIf Len(d) = 0 Then
            DAY = 0
            '何も入力されていない場合、0を代入
        Else
            '整数への変換が不可能な文字列が入力された場合、
            'メッセージ表示後に入力をクリア

            TextBox1.Text = ""
            ' Clearing the box above raises TextChanged again before this message; that pass takes
            ' the empty branch and sets DAY to 0.
            MsgBox("半角数字を入力してください。")

        End If
    End Sub

    ''' <summary>
    ''' Shows a credits box with a disclaimer of liability for any damage caused by the program.
    ''' </summary>
    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        MsgBox("製作者：やまだ" & Environment.NewLine & "ホームページ：http://author.example" & Environment.NewLine & "バージョン：ｼﾗﾈ 1.2.29.2くらい？" & Environment.NewLine &
        "注意：このアプリで発生した一切の損害について、作者は責任を負いかねます")

    End Sub

    ''' <summary>
    ''' The schedule exists only in memory, so the user must confirm before closing. Answering No
    ''' cancels the close and the countdown keeps running.
    ''' </summary>
    Private Sub Form1_Closing(ByVal sender As Object, ByVal e As ComponentModel.CancelEventArgs) Handles MyBase.Closing
        If (MessageBox.Show("閉じるとタイマーは無効になり、タイマーの内容も保存されません。" & _
                            Environment.NewLine & _
                            "よろしいですか？", "確認", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No) Then
            e.Cancel = True
        End If

    End Sub

End Class
