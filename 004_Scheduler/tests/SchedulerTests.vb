Imports System.Diagnostics
Imports System.Drawing
Imports System.IO
Imports Scheduler.My
Imports Telerik.WinControls.UI
Imports Telerik.WinControls.UI.Scheduler.Dialogs

' Runs the program's own main form (its default instance) and clicks its buttons; modal dialogs
' are answered from a timer while they are open.
Public Class SchedulerTests
    Implements IDisposable

    ''' <summary>
    ''' Reads the default instance; Dispose sets it to Nothing, so the next test's instance reads a
    ''' new form.
    ''' </summary>
    Private ReadOnly form As RadRibbonForm1 = MyProject.Forms.RadRibbonForm1
    ''' <summary>
    ''' Created while the field is initialised, once per test instance, and removed in Dispose.
    ''' </summary>
    Private ReadOnly dir As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())).FullName

    Public Sub New()
        ' Mono's file dialog opens at its last folder, else at the Desktop, and stops at an error box
        ' when that folder is missing.
        Directory.CreateDirectory(Environment.GetFolderPath(Environment.SpecialFolder.Desktop))
        ' Showing the form runs its start-up code, which sets the view, scale, scroll position and
        ' print style that the first test checks.
        form.Show()
        ' Handles pending messages so the form finishes showing before the first assertion.
        Application.DoEvents()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The form's start timer outlives it and would start its reminder two seconds on.
        form.RadScheduler1.Appointments.Clear()
        ' ToList takes a snapshot, because closing a form removes it from Application.OpenForms
        ' while the loop runs; this also closes alerts and alarm windows left by a test.
        For Each open As Form In Application.OpenForms.OfType(Of Form)().ToList()
            open.Close()
        Next
        ' A new form is created on the next read, so no state carries into the next test.
        MyProject.Forms.RadRibbonForm1 = Nothing
        Directory.Delete(dir, True)
    End Sub

    ' Calls answer once on the first visible open form that matches, while a dialog is shown.
    Private Shared Sub WhenShown(matches As Func(Of Form, Boolean), answer As Action(Of Form))
        Dim timer As New Timer With {.Interval = 200}
        AddHandler timer.Tick, Sub()
                                   ' Requiring Visible keeps a form that exists but is not yet
                                   ' shown from being answered.
                                   Dim shown As Form = Application.OpenForms.OfType(Of Form)().FirstOrDefault(Function(f) f.Visible AndAlso matches(f))
                                   If shown IsNot Nothing Then
                                       ' Stopped before answer runs, so a tick raised while answer
                                       ' pumps messages cannot answer the same form twice.
                                       timer.Stop()
                                       answer(shown)
                                   End If
                               End Sub
        timer.Start()
    End Sub

    ' Answers Mono's open/save dialog with a file name.
    Private Shared Sub AnswerFileDialog(fileName As String)
        ' Mono's dialogs are matched by caption; the editable combo box is the file-name field,
        ' and the Open or Save button accepts it.
        WhenShown(Function(f) f.Text = "Open" OrElse f.Text = "Save As",
                  Sub(f)
                      f.Controls.OfType(Of ComboBox)().First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown).Text = fileName
                      f.Controls.OfType(Of Button)().First(Function(b) b.Text = "Open" OrElse b.Text = "Save").PerformClick()
                  End Sub)
    End Sub

    ''' <summary>
    ''' Handles messages so timers, dialogs and alerts run, checking done every 20 ms. It returns at
    ''' the deadline even when done is still false, so callers assert afterwards.
    ''' </summary>
    Private Shared Sub PumpUntil(done As Func(Of Boolean), seconds As Integer)
        Dim deadline As Date = Date.Now.AddSeconds(seconds)
        While Not done() AndAlso Date.Now < deadline
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        End While
    End Sub

    ' Opens the backstage view (the ribbon's File tab) at the page of item, as a user does before
    ' clicking a button there.
    Private Sub OpenBackstage(item As BackstageTabItem)
        ' Tab 0 is selected first; clicking the item then shows its page, whose buttons the tests
        ' click next.
        form.RadRibbonBar1.SelectedIndex = 0
        item.PerformClick()
    End Sub

    Private Function NavigatorButton(text As String) As Button
        ' First throws if the navigator has no button with that caption.
        Return form.RadSchedulerNavigator1.Controls.OfType(Of Button)().First(Function(b) b.Text = text)
    End Function

    ''' <summary>
    ''' The dialog's answer is armed before RadButton2 is clicked, because the click blocks while
    ''' the dialog is open.
    ''' </summary>
    Private Function ImportFile(ics As String) As String
        Dim file As String = Path.Combine(dir, "in.ics")
        System.IO.File.WriteAllText(file, ics)
        AnswerFileDialog(file)
        OpenBackstage(form.BackstageTabItem1)
        form.RadButton2.PerformClick()
        Return file
    End Function

    Private Shared Function Ics(ParamArray events As String()) As String
        ' Each event argument is one line, and lines are joined with CRLF, the line ending
        ' iCalendar uses.
        Return "BEGIN:VCALENDAR" & vbCrLf & "VERSION:2.0" & vbCrLf & String.Join(vbCrLf, events) & vbCrLf & "END:VCALENDAR" & vbCrLf
    End Function

    <Fact>
    Sub StartsInWeekViewAtHalfHourScaleScrolledToWorkHours()
        Dim view = DirectCast(form.RadScheduler1.ActiveView, SchedulerDayViewBase)
        Assert.Equal(SchedulerViewType.Week, form.RadScheduler1.ActiveViewType)
        Assert.Equal(ScaleRange.HalfHour, view.RangeFactor)
        ' The expected offset, 8 × 2 × 20 = 320, is built from the start hour, the two rows an
        ' hour takes at half-hour scale and a row height of 20.
        Assert.Equal(8 * 2 * 20, form.RadScheduler1.SchedulerElement.ViewElement.DataAreaElement.ScrollView.Value.Y)
        Assert.IsType(Of SchedulerWeeklyPrintStyle)(form.RadScheduler1.PrintStyle)
        ' The weekly print style is set at start without checking the weekly radio button.
        Assert.False(form.radioWeekly.IsChecked)
    End Sub

    <Fact>
    Sub RadioButtonsSwitchTheViewAndSetThePrintStyleOverItsDates()
        ' Order matters: each click starts from the view left by the previous one, and the last
        ' row shows the weekly-calendar style also uses the Week view.
        Dim cases = {Tuple.Create(form.radioDaily, SchedulerViewType.Day, GetType(SchedulerDailyPrintStyle)),
                     Tuple.Create(form.radioMonthly, SchedulerViewType.Month, GetType(SchedulerMonthlyPrintStyle)),
                     Tuple.Create(form.radioDetails, SchedulerViewType.Timeline, GetType(SchedulerDetailsPrintStyle)),
                     Tuple.Create(form.radioWeekly, SchedulerViewType.Week, GetType(SchedulerWeeklyPrintStyle)),
                     Tuple.Create(form.radioDaily, SchedulerViewType.Day, GetType(SchedulerDailyPrintStyle)),
                     Tuple.Create(form.radioWeeklyCalendar, SchedulerViewType.Week, GetType(SchedulerWeeklyCalendarPrintStyle))}
        ' The radio buttons are on this backstage page.
        OpenBackstage(form.BackstageTabItem3)
        For Each c In cases
            c.Item1.PerformClick()
            Dim view As SchedulerView = form.RadScheduler1.ActiveView
            Dim style As SchedulerPrintStyle = form.RadScheduler1.PrintStyle
            Assert.Equal(c.Item2, form.RadScheduler1.ActiveViewType)
            Assert.IsType(c.Item3, style)
            ' Week styles cover whole Monday-to-Sunday weeks; the other styles copy the view's
            ' start and end dates.
            If c.Item2 = SchedulerViewType.Week Then
                ' Monday to Sunday of the week that holds the view's last day.
                Assert.Equal(DayOfWeek.Monday, style.StartDate.DayOfWeek)
                Assert.InRange(view.EndDate.Date, style.StartDate, style.EndDate)
                Assert.Equal(style.StartDate.AddDays(6), style.EndDate.Date)
            Else
                Assert.Equal(view.StartDate, style.StartDate)
                Assert.Equal(view.EndDate, style.EndDate)
            End If
        Next
        ' After the sequence the month view shows five weeks and the day view starts today.
        Assert.Equal(5, form.RadScheduler1.GetMonthView().WeekCount)
        Assert.Equal(Date.Today, form.RadScheduler1.GetDayView().StartDate)
    End Sub

    <Fact>
    Sub ViewChangeOnTheNavigatorSelectsTheMatchingButton()
        ' A view change made on the navigator must update the radio buttons and the print style
        ' too.
        NavigatorButton("Month").PerformClick()
        Assert.True(form.radioMonthly.IsChecked)
        Assert.Equal(5, form.RadScheduler1.GetMonthView().WeekCount)
        Assert.IsType(Of SchedulerMonthlyPrintStyle)(form.RadScheduler1.PrintStyle)
        ' The print style's end date follows the new view.
        Assert.Equal(form.RadScheduler1.ActiveView.EndDate, form.RadScheduler1.PrintStyle.EndDate)

        NavigatorButton("Day").PerformClick()
        Assert.True(form.radioDaily.IsChecked)
        Assert.False(form.radioMonthly.IsChecked)
        Assert.Equal(ScaleRange.HalfHour, form.RadScheduler1.GetDayView().RangeFactor)
        Assert.Equal(Date.Today, form.RadScheduler1.PrintStyle.StartDate)

        NavigatorButton("Week").PerformClick()
        Assert.True(form.radioWeekly.IsChecked)
        Assert.False(NavigatorButton("Timeline").Visible)
    End Sub

    <Fact>
    Sub WeekendToggleResetsTheRulerAndScrollsToWorkHoursAndLeavesTheTimelineAlone()
        ' Single throws unless the navigator holds exactly one CheckBox, the weekend toggle.
        Dim weekend As CheckBox = form.RadSchedulerNavigator1.Controls.OfType(Of CheckBox)().Single()
        OpenBackstage(form.BackstageTabItem3)
        ' Unchecking the weekend toggle while the timeline is active must not disturb the later
        ' week view.
        form.radioDetails.PerformClick()
        weekend.Checked = False
        form.radioWeekly.PerformClick()
        Dim element As SchedulerDayViewElement = form.RadScheduler1.SchedulerElement.ViewElement
        ' Scrolled to the top, so the final assert shows that the toggle itself scrolled back to
        ' work hours.
        element.DataAreaElement.ScrollView.Value = Point.Empty
        weekend.Checked = True
        Assert.Equal(45, element.GetDayViewBase().RulerWidth)
        Assert.Equal(8 * 2 * 20, element.DataAreaElement.ScrollView.Value.Y)
    End Sub

    <Fact>
    Sub ImportAddsTheFilesEvents()
        ' Covers an escaped comma, a folded line, a UTC time, a TZID parameter, a relative VALARM
        ' trigger and an absolute one.
        ImportFile(Ics("BEGIN:VEVENT", "SUMMARY:Dentist\, check-up", "DTSTART:20261215T100000", "DTEND:20261215T110000",
                       "BEGIN:VALARM", "TRIGGER:-PT15M", "END:VALARM", "END:VEVENT",
                       "BEGIN:VEVENT", "SUMMARY:Team", vbTab & " meeting", "DTSTART:20261216T090000Z", "DTEND:20261216T100000Z", "END:VEVENT",
                       "BEGIN:VEVENT", "SUMMARY:Flight", "DTSTART;TZID=Europe/Lima:20261218T140000", "DTEND:20261218T180000",
                       "BEGIN:VALARM", "TRIGGER;VALUE=DATE-TIME:20261217T140000", "END:VALARM", "END:VEVENT"))

        Dim a = form.RadScheduler1.Appointments
        ' Unescaping turns "\," into ","; unfolding removes CRLF plus one whitespace character,
        ' the tab, leaving " meeting".
        Assert.Equal({"Dentist, check-up", "Team meeting", "Flight"}, a.Select(Function(x) x.Subject))
        Assert.Equal(New Date(2026, 12, 15, 10, 0, 0), a(0).Start)
        Assert.Equal(New Date(2026, 12, 15, 11, 0, 0), a(0).End)
        Assert.Equal(TimeSpan.FromMinutes(15), a(0).Reminder)
        ' A trailing Z marks UTC, so the start is the local time of 09:00 UTC.
        Assert.Equal(New Date(2026, 12, 16, 9, 0, 0, DateTimeKind.Utc).ToLocalTime(), a(1).Start)
        ' An event without VALARM has no reminder.
        Assert.Null(a(1).Reminder)
        ' The absolute trigger is at 14:00 the day before the 14:00 start, so the reminder is one
        ' day.
        Assert.Equal(TimeSpan.FromDays(1), a(2).Reminder)
    End Sub

    <Fact>
    Sub ExportWritesAFileThatImportsBackToTheSameAppointments()
        ' The subject holds ;, , and \, which iCalendar text escapes; the second appointment spans
        ' a whole day and has no reminder.
        form.RadScheduler1.Appointments.Add(New Appointment With {.Subject = "A; b, c\d", .Start = Date.Today.AddHours(10), .End = Date.Today.AddHours(11), .Reminder = TimeSpan.FromMinutes(90)})
        form.RadScheduler1.Appointments.Add(New Appointment With {.Subject = "Trip", .Start = Date.Today.AddDays(2), .End = Date.Today.AddDays(3)})
        ' Tuples compare by value, so the subject, start, end and reminder must all survive the
        ' round trip.
        Dim before = form.RadScheduler1.Appointments.Select(Function(x) Tuple.Create(x.Subject, x.Start, x.End, x.Reminder)).ToList()
        Dim file As String = Path.Combine(dir, "out.ics")
        AnswerFileDialog(file)
        OpenBackstage(form.BackstageTabItem2)
        form.RadButton1.PerformClick()

        ' Cleared before importing, so only the file's appointments are compared.
        form.RadScheduler1.Appointments.Clear()
        AnswerFileDialog(file)
        OpenBackstage(form.BackstageTabItem1)
        form.RadButton2.PerformClick()
        Assert.Equal(before, form.RadScheduler1.Appointments.Select(Function(x) Tuple.Create(x.Subject, x.Start, x.End, x.Reminder)).ToList())
    End Sub

    <Fact>
    Sub ClearEmptiesTheAppointments()
        form.RadScheduler1.Appointments.Add(New Appointment With {.Subject = "A", .Start = Date.Today, .End = Date.Today})
        ' RadButtonElement1 is the clear button.
        form.RadButtonElement1.PerformClick()
        Assert.Empty(form.RadScheduler1.Appointments)
    End Sub

    ' The text of the newest PDF that the PDF printer wrote since start, or "" before it is whole.
    Private Shared Function PrintedText(start As Date) As String
        Dim pdf As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), "PDF")
        ' The folder is checked first because GetFiles throws on a missing directory; only PDFs
        ' written at or after start count, and the newest is taken.
        Dim file As FileInfo = If(Directory.Exists(pdf), New DirectoryInfo(pdf).GetFiles("*.pdf").Where(Function(f) f.LastWriteTime >= start).OrderBy(Function(f) f.LastWriteTime).LastOrDefault(), Nothing)
        If file Is Nothing Then Return ""
        ' The path is quoted so spaces survive, and "-" sends the text to standard output;
        ' redirecting requires UseShellExecute False.
        Dim info As New ProcessStartInfo("pdftotext", """" & file.FullName & """ -") With {.UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardError = True}
        Using p As Process = Process.Start(info)
            ' Reading to the end before WaitForExit keeps a full output pipe from blocking the
            ' child process.
            Dim text As String = p.StandardOutput.ReadToEnd()
            p.WaitForExit()
            ' A failed extraction, for example on a PDF still being written, gives "" so PumpUntil
            ' keeps polling.
            Return If(p.ExitCode = 0, text, "")
        End Using
    End Function

    <Fact>
    Sub PrintSendsEveryDayOfTheStyleWithItsAppointmentsToThePrinter()
        ' Starting one second back still counts a file whose timestamp is rounded down into that
        ' second.
        Dim start As Date = Date.Now.AddSeconds(-1)
        ' The appointment goes on the last day of the style's range, the day most likely to be
        ' left out.
        Dim last As Date = form.RadScheduler1.PrintStyle.EndDate.Date
        form.RadScheduler1.Appointments.Add(New Appointment With {.Subject = "Printed on the last day", .Start = last.AddHours(9), .End = last.AddHours(10)})
        ' A preview first, as a user may do: printing afterwards still goes to the printer.
        WhenShown(Function(f) TypeOf f Is RadPrintPreviewDialog, Sub(f) f.Close())
        OpenBackstage(form.BackstageTabItem3)
        form.RadButton4.PerformClick()
        ' The print dialog blocks RadButton3's click, so its OK press is armed first.
        WhenShown(Function(f) f.Text = "Print", Sub(f) f.Controls.OfType(Of Button)().First(Function(b) b.Text = "OK").PerformClick())
        form.RadButton3.PerformClick()
        ' Waits up to 30 seconds for the printer to write and close the PDF.
        PumpUntil(Function() PrintedText(start).Contains("Printed on the last day"), 30)
        Dim text As String = PrintedText(start)
        Assert.Contains("Printed on the last day", text)
        ' The "D" long date of that day must appear in the printed text.
        Assert.Contains(last.ToString("D"), text)
    End Sub

    <Fact>
    Sub PrintPreviewShowsTheDocument()
        Dim previewed As Drawing.Printing.PrintDocument = Nothing
        WhenShown(Function(f) TypeOf f Is RadPrintPreviewDialog, Sub(f)
                                                                     previewed = DirectCast(f, RadPrintPreviewDialog).Document
                                                                     f.Close()
                                                                 End Sub)
        OpenBackstage(form.BackstageTabItem3)
        form.RadButton4.PerformClick()
        ' The preview must show the form's own print document.
        Assert.Same(form.RadPrintDocument1, previewed)
    End Sub

    <Fact>
    Sub PrintSettingsCancelReselectsTheStylesButtonAndOkOpensThePreview()
        OpenBackstage(form.BackstageTabItem3)
        ' Setting DialogResult on a modal form closes it with that result.
        WhenShown(Function(f) TypeOf f Is SchedulerPrintSettingsDialog, Sub(f) f.DialogResult = DialogResult.Cancel)
        form.RadButton5.PerformClick()
        ' After Cancel the current style's radio button is checked again.
        Assert.True(form.radioWeekly.IsChecked)

        Dim previewed As Boolean = False
        WhenShown(Function(f) TypeOf f Is SchedulerPrintSettingsDialog, Sub(f)
                                                                            ' Index 3 is the entry that the later asserts expect
                                                                            ' to become the monthly style.
                                                                            f.Controls(0).Controls.OfType(Of ComboBox)().Single().SelectedIndex = 3
                                                                            f.DialogResult = DialogResult.OK
                                                                        End Sub)
        ' Armed together with the settings answer: the preview opens only after the settings
        ' dialog returns OK.
        WhenShown(Function(f) TypeOf f Is RadPrintPreviewDialog, Sub(f)
                                                                     previewed = True
                                                                     f.Close()
                                                                 End Sub)
        form.RadButton5.PerformClick()
        Assert.True(previewed)
        Assert.IsType(Of SchedulerMonthlyPrintStyle)(form.RadScheduler1.PrintStyle)
        Assert.True(form.radioMonthly.IsChecked)
        ' Changing the print style does not change the scheduler's view.
        Assert.Equal(SchedulerViewType.Week, form.RadScheduler1.ActiveViewType)
    End Sub

    <Fact>
    Sub OnlyTheDueReminderRaisesAnAlertAndIsListedInTheAlarmWindowWhoseOpenItemAndTheAlertsOpenShowTheEditDialog()
        ' Its reminder time has passed and it starts now, so it is the one due.
        Dim due As New Appointment With {.Subject = "Due", .Start = Date.Now, .End = Date.Now.AddHours(1), .Reminder = TimeSpan.FromMinutes(30)}
        form.RadScheduler1.Appointments.Add(due)
        ' Its reminder time is hours away.
        form.RadScheduler1.Appointments.Add(New Appointment With {.Subject = "Later", .Start = Date.Now.AddHours(3), .End = Date.Now.AddHours(4), .Reminder = TimeSpan.FromMinutes(15)})
        ' Its reminder time has passed, but it starts tomorrow, after the reminder's interval.
        form.RadScheduler1.Appointments.Add(New Appointment With {.Subject = "Tomorrow", .Start = Date.Today.AddHours(25), .End = Date.Today.AddHours(26), .Reminder = TimeSpan.FromHours(25)})
        ' Without a reminder it raises nothing.
        form.RadScheduler1.Appointments.Add(New Appointment With {.Subject = "None", .Start = Date.Now, .End = Date.Now})
        ' Waits up to five seconds for the first alert, then pumps one more second so any second
        ' alert has time to appear before Single checks there is exactly one.
        PumpUntil(Function() Application.OpenForms.OfType(Of RadDesktopAlert)().Any(), 5)
        PumpUntil(Function() False, 1)
        Dim alert As RadDesktopAlert = Application.OpenForms.OfType(Of RadDesktopAlert)().Single()
        Assert.Equal("Due", alert.CaptionText)
        Dim alarm As AlarmForm = Application.OpenForms.OfType(Of AlarmForm)().Single()
        ' The alarm window lists the due appointment only.
        Assert.Equal({"Due"}, alarm.Controls.OfType(Of ListView)().Single().Items.Cast(Of ListViewItem)().Select(Function(i) i.Text))

        Dim shown As New List(Of String)
        Dim closeEditDialog = Sub(f As Form)
                                  shown.Add(f.Text)
                                  f.Close()
                              End Sub
        ' WhenShown answers once, so it is armed again before the second path.
        WhenShown(Function(f) TypeOf f Is EditAppointmentDialog, closeEditDialog)
        ' The alert's first button opens the appointment's edit dialog.
        DirectCast(alert.ButtonItems(0), Button).PerformClick()
        WhenShown(Function(f) TypeOf f Is EditAppointmentDialog, closeEditDialog)
        alarm.Controls.OfType(Of Button)().Single(Function(b) b.Text = "Open Item").PerformClick()
        ' Both paths open the edit dialog of the due appointment.
        Assert.Equal({"Appointment - Due", "Appointment - Due"}, shown)

        alert.Close()
        ' Closing the alert removes it from OpenForms.
        Assert.Empty(Application.OpenForms.OfType(Of RadDesktopAlert)())
    End Sub
End Class
