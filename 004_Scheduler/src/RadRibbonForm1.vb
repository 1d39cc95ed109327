' Hosts a scheduler with reminders, print-style selection and iCal import and export on a ribbon
' form. The constructor records the active view's start date and starts a one-shot two-second
' timer, which then starts the reminder over the range from that date to the end of today. Each
' due reminder gets a desktop alert whose Open button edits the appointment, and openedAlerts
' tracks alerts on screen so a reminder is not alerted twice. The radio buttons pick both the
' active view and a matching print style, and UpdateSelectedStyle re-syncs them after the print
' dialogs, with suspendRadioButtons keeping the toggle handler out of that sync.
Imports Telerik.WinControls
Imports Telerik.WinControls.UI
Imports Telerik.WinControls.UI.Scheduler.Dialogs

Partial Public Class RadRibbonForm1

    ''' <summary>
    ''' Remind objects that currently have a desktop alert on screen: RemindObjectShown adds to it
    ''' and skips an object already present, and radDesktopAlert_AlertClosed removes it again.
    ''' </summary>
    Private openedAlerts As New List(Of IRemindObject)
    Private initialTimer As Timer
    ''' <summary>
    ''' Read in the constructor before Load switches to Week view, so the reminder interval begins
    ''' at the start of whichever view is active right after InitializeComponent.
    ''' </summary>
    Private initialViewStartDate As Date
    ''' <summary>
    ''' True only while UpdateSelectedStyle checks a radio, so radio_ToggleStateChanged returns
    ''' early instead of switching view and replacing the print style.
    ''' </summary>
    Private suspendRadioButtons As Boolean = False

    Public Sub New()
        InitializeComponent()

        RadScheduler1.GetDayView().DayCount = 1
        RadSchedulerNavigator1.TimelineViewButtonVisible = False
        initialViewStartDate = RadScheduler1.ActiveView.StartDate

        ' Defers the reminder setup by 2000 ms after construction; the tick handler stops and
        ' disposes it on the first tick.
        initialTimer = New Timer()
        initialTimer.Interval = 2000
        AddHandler initialTimer.Tick, AddressOf initialTimer_Tick
        initialTimer.Start()
        AddHandler RadSchedulerReminder1.RemindObjectShown, AddressOf RadSchedulerReminder1_RemindObjectShown
    End Sub

    Private Sub initialTimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Stopping before disposing makes the tick fire once, so ApplySchedulerSettings runs at
        ' most once.
        initialTimer.Stop()
        initialTimer.Dispose()

        ApplySchedulerSettings()
    End Sub

    Private Sub ApplySchedulerSettings()
        ' The interval runs from the captured view start to the end of the current day; for a view
        ' starting Monday 00:00 and a run on Wednesday afternoon, it covers Monday 00:00 through
        ' the end of Wednesday. Both bounds are set before StartReminder is called.
        RadSchedulerReminder1.StartReminderInterval = initialViewStartDate
        RadSchedulerReminder1.EndReminderInterval = DateHelper.GetEndOfDay(Date.Now)
        RadSchedulerReminder1.StartReminder()

    End Sub

    Private Sub RadScheduler1_PropertyChanged(sender As Object, e As System.ComponentModel.PropertyChangedEventArgs)
    End Sub

    Private Sub RadSchedulerReminder1_ItemOpened(sender As Object, e As RadOpenItemArgs) Handles RadSchedulerReminder1.ItemOpened
        Using dialog As New EditAppointmentDialog(e.RemindObject, RadScheduler1)
            ' The edit dialog takes the scheduler's theme and is shown modally with this form as
            ' owner; Using disposes it once closed.
            dialog.ThemeName = RadScheduler1.ThemeName
            dialog.ShowDialog(Me)
        End Using
    End Sub

    Private Sub RadSchedulerReminder1_RemindObjectShown(sender As Object, e As RadRemindObjectArgs)
        ' One alert per due reminder; its Open button carries the appointment, and closing the
        ' alert forgets it.
        If openedAlerts.Contains(e.RemindObject) Then
            ' A reminder already shown as an alert gets no second alert until that alert closes.
            Exit Sub
        End If
        openedAlerts.Add(e.RemindObject)

        Dim button As New RadButtonElement()
        button.Text = "Open"
        ' The tag carries the remind object so the click handler and the close handler can both
        ' recover it from the button.
        button.Tag = e.RemindObject
        AddHandler button.Click, AddressOf radButtonElement_Click

        Dim alert As New RadDesktopAlert()
        alert.CaptionText = e.RemindObject.Subject
        alert.ContentText = e.RemindObject.Start.ToString()
        alert.ButtonItems.Add(button)
        AddHandler alert.AlertClosed, AddressOf radDesktopAlert_AlertClosed
        alert.Show()
    End Sub

    Private Sub radDesktopAlert_AlertClosed(ByVal sender As Object, ByVal args As RadPopupClosedEventArgs)
        Dim alert As RadDesktopAlert = TryCast(sender, RadDesktopAlert)
        ' Relies on the Open button being the first button item, which holds because
        ' RemindObjectShown adds only that one button to each alert.
        openedAlerts.Remove(DirectCast(alert.ButtonItems(0).Tag, IRemindObject))
    End Sub

    Private Sub radButtonElement_Click(sender As Object, e As EventArgs)
        Dim button As RadButtonElement = TryCast(sender, RadButtonElement)
        ' The tagged remind object is cast to IEvent and edited as an appointment of
        ' RadScheduler1.
        Using dialog As New EditAppointmentDialog(DirectCast(button.Tag, IEvent), RadScheduler1)

            dialog.ShowDialog(Me)
        End Using
    End Sub

    Private Sub RadScheduler1_ActiveViewChanged(sender As Object, e As Telerik.WinControls.UI.SchedulerViewChangedEventArgs) Handles RadScheduler1.ActiveViewChanged
        ' Only the day-based views (Day, Week) have a scale and work hours. Half-hour scale is
        ' restored only on a real type change, while scrolling to work hours runs on every change.
        If TryCast(e.NewView, SchedulerDayViewBase) IsNot Nothing Then
            ' Read from ActiveView, which at this point is the new day-based view.
            Dim dayView As SchedulerDayViewBase = TryCast(RadScheduler1.ActiveView, SchedulerDayViewBase)
            If Not e.OldView Is Nothing AndAlso Not e.NewView Is Nothing Then
                If Not e.NewView.ViewType = e.OldView.ViewType Then
                    ' Only a switch from a different view type resets the scale; moving between
                    ' dates within the same view keeps the user's scale.
                    dayView.RangeFactor = ScaleRange.HalfHour
                End If
            End If

            Dim dayViewElement As SchedulerDayViewElement = TryCast(RadScheduler1.SchedulerElement.ViewElement, SchedulerDayViewElement)
            dayViewElement.DataAreaElement.Table.ScrollToWorkHours()
        End If

        If e.NewView.ViewType <> e.OldView.ViewType AndAlso e.NewView.ViewType = SchedulerViewType.Month Then
            ' The month view is set to five weeks only when arriving from another view type.
            RadScheduler1.GetMonthView().WeekCount = 5
        End If
        ' Mirrors the view type onto the radios; Week always maps to radioWeekly, never
        ' radioWeeklyCalendar. Suspension is off here, so a radio that actually turns on runs
        ' radio_ToggleStateChanged, which sets the same view type again and replaces the print
        ' style.
        Select Case RadScheduler1.ActiveViewType
            Case SchedulerViewType.Day
                radioDaily.ToggleState = Enumerations.ToggleState.On
            Case SchedulerViewType.Week
                radioWeekly.ToggleState = Enumerations.ToggleState.On
            Case SchedulerViewType.Month
                radioMonthly.ToggleState = Enumerations.ToggleState.On
            Case SchedulerViewType.Timeline
                radioDetails.ToggleState = Enumerations.ToggleState.On
        End Select
    End Sub

    Private Sub RadSchedulerNavigator1_ShowWeekendStateChanged(sender As Object, args As Telerik.WinControls.UI.StateChangedEventArgs) Handles RadSchedulerNavigator1.ShowWeekendStateChanged
        If TryCast(RadScheduler1.ActiveView, SchedulerDayViewBase) IsNot Nothing Then
            ' Toggling weekends rebuilds the day-based view layout, so the ruler width is set
            ' again, the scroll position reset to the top-left and then moved to work hours.
            DirectCast(RadScheduler1.ActiveView, SchedulerDayViewBase).RulerWidth = 45
            DirectCast(RadScheduler1.SchedulerElement.ViewElement, SchedulerDayViewElement).DataAreaElement.ScrollView.Value = Point.Empty
            DirectCast(RadScheduler1.SchedulerElement.ViewElement, SchedulerDayViewElement).DataAreaElement.Table.ScrollToWorkHours()
        End If
    End Sub


    Private Sub RadRibbonForm1_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The form opens in Week view with a half-hour scale, scrolled to work hours.
        RadScheduler1.ActiveViewType = SchedulerViewType.Week
        DirectCast(RadScheduler1.ActiveView, SchedulerDayViewBase).RangeFactor = ScaleRange.HalfHour
        DirectCast(RadScheduler1.ActiveView, SchedulerDayViewBase).RulerWidth = 45

        Dim dayViewElement As SchedulerDayViewElement = TryCast(RadScheduler1.SchedulerElement.ViewElement, SchedulerDayViewElement)
        ' Sets the ruler width through the view element's day view after the 45 set just above.
        dayViewElement.GetDayViewBase().RulerWidth = 43
        dayViewElement.DataAreaElement.Table.ScrollToWorkHours()
        ' All five radios start unchecked, which also clears radioWeekly if the switch to Week at
        ' the top of Load checked it through ActiveViewChanged.
        radioDaily.CheckState = CheckState.Unchecked
        radioDetails.CheckState = CheckState.Unchecked
        radioMonthly.CheckState = CheckState.Unchecked
        radioWeekly.CheckState = CheckState.Unchecked
        radioWeeklyCalendar.CheckState = CheckState.Unchecked
    End Sub

    Private Sub RadReminder1_ItemOpened(ByVal sender As Object, ByVal e As Telerik.WinControls.UI.RadOpenItemArgs) Handles RadReminder1.ItemOpened
        Using dialog As New EditAppointmentDialog(e.RemindObject, RadScheduler1)
            ' Themes every control in the dialog tree; the dialog is shown modally with no owner.
            Telerik.WinControls.ThemeResolutionService.ApplyThemeToControlTree(dialog, RadScheduler1.ThemeName)
            dialog.ShowDialog()
        End Using
    End Sub

    Private Sub RadButton3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadButton3.Click
        RadPrintDocument1.AssociatedObject = RadScheduler1
        RadScheduler1.Print(True, RadPrintDocument1)
    End Sub

    Private Sub RadButton4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadButton4.Click
        Dim dialog As New RadPrintPreviewDialog()
        dialog.ThemeName = RadScheduler1.ThemeName

        RadPrintDocument1.AssociatedObject = RadScheduler1
        dialog.Document = RadPrintDocument1

        dialog.ShowDialog()
        ' The radios are re-synced to whatever print style the scheduler holds after the preview
        ' closes.
        UpdateSelectedStyle()
    End Sub

    Private Sub RadButton5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadButton5.Click
        Dim dialog As New SchedulerPrintSettingsDialog()
        dialog.ThemeName = RadScheduler1.ThemeName
        RadPrintDocument1.AssociatedObject = RadScheduler1
        dialog.PrintDocument = RadPrintDocument1
        If dialog.ShowDialog() = DialogResult.OK Then
            ' On OK the print preview is shown by calling its click handler directly, which ends
            ' with UpdateSelectedStyle, so both branches re-sync the radios.
            RadButton4_Click(sender, e)
        Else
            UpdateSelectedStyle()
        End If
    End Sub

    Private Sub radio_ToggleStateChanged(sender As Object, args As Telerik.WinControls.UI.StateChangedEventArgs) Handles radioDaily.ToggleStateChanged, radioWeeklyCalendar.ToggleStateChanged, radioWeekly.ToggleStateChanged, radioMonthly.ToggleStateChanged, radioDetails.ToggleStateChanged
        ' Only the radio turning on is handled; the previously checked radio turning off is
        ' ignored, so one selection makes one change.
        If args.ToggleState <> Enumerations.ToggleState.On OrElse suspendRadioButtons Then
            Exit Sub
        End If

        If sender Is radioDaily Then
            RadScheduler1.ActiveViewType = SchedulerViewType.Day
            ' The view is switched first so the print style takes the start and end dates of the
            ' new view.
            RadScheduler1.PrintStyle = New SchedulerDailyPrintStyle(RadScheduler1.ActiveView.StartDate, RadScheduler1.ActiveView.EndDate)
        ElseIf sender Is radioWeekly Then
            RadScheduler1.ActiveViewType = SchedulerViewType.Week

            ' The week starts on the Monday before or on the view's end date, and the end is one
            ' day before the date GetEndOfWeek returns.
            Dim firstDayOfWeek As Date = DateHelper.GetStartOfWeek(RadScheduler1.ActiveView.EndDate, RadScheduler1.DateTimeFormat, DayOfWeek.Monday)
            Dim lastDayOfWeek As Date = DateHelper.GetEndOfWeek(firstDayOfWeek, RadScheduler1.DateTimeFormat, DayOfWeek.Monday).AddDays(-1)
            RadScheduler1.PrintStyle = New SchedulerWeeklyPrintStyle(firstDayOfWeek, lastDayOfWeek)
        ElseIf sender Is radioWeeklyCalendar Then
            ' Uses the same Week view and date range as radioWeekly; only the print style differs.
            RadScheduler1.ActiveViewType = SchedulerViewType.Week

            Dim firstDayOfWeek As Date = DateHelper.GetStartOfWeek(RadScheduler1.ActiveView.EndDate, RadScheduler1.DateTimeFormat, DayOfWeek.Monday)
            Dim lastDayOfWeek As Date = DateHelper.GetEndOfWeek(firstDayOfWeek, RadScheduler1.DateTimeFormat, DayOfWeek.Monday).AddDays(-1)
            RadScheduler1.PrintStyle = New SchedulerWeeklyCalendarPrintStyle(firstDayOfWeek, lastDayOfWeek)
        ElseIf sender Is radioMonthly Then
            RadScheduler1.ActiveViewType = SchedulerViewType.Month

            RadScheduler1.PrintStyle = New SchedulerMonthlyPrintStyle(RadScheduler1.ActiveView.StartDate, RadScheduler1.ActiveView.EndDate)
        ElseIf sender Is radioDetails Then
            RadScheduler1.ActiveViewType = SchedulerViewType.Timeline

            RadScheduler1.PrintStyle = New SchedulerDetailsPrintStyle(RadScheduler1.ActiveView.StartDate, RadScheduler1.ActiveView.EndDate)
        End If
    End Sub

    Private Sub UpdateSelectedStyle()
        ' The first style type that matches picks the radio; if none matches, the radios stay as
        ' they are.
        suspendRadioButtons = True
        If TypeOf RadScheduler1.PrintStyle Is SchedulerDailyPrintStyle Then
            radioDaily.IsChecked = True
        ElseIf TypeOf RadScheduler1.PrintStyle Is SchedulerWeeklyPrintStyle Then
            radioWeekly.IsChecked = True
        ElseIf TypeOf RadScheduler1.PrintStyle Is SchedulerWeeklyCalendarPrintStyle Then
            radioWeeklyCalendar.IsChecked = True
        ElseIf TypeOf RadScheduler1.PrintStyle Is SchedulerMonthlyPrintStyle Then
            radioMonthly.IsChecked = True
        ElseIf TypeOf RadScheduler1.PrintStyle Is SchedulerDetailsPrintStyle Then
            radioDetails.IsChecked = True
        End If
        suspendRadioButtons = False
    End Sub

    Private Sub RadButton2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadButton2.Click
        Dim openFileDialog As New OpenFileDialog()
        openFileDialog.AddExtension = True
        ' With AddExtension on, a file name typed without an extension gets .ics appended.
        openFileDialog.DefaultExt = ".ics"
        openFileDialog.Filter = "iCal files (*.ics)|*.ics|All files (*.*)|*.*"
        openFileDialog.Multiselect = False

        If openFileDialog.ShowDialog() = DialogResult.OK Then
            Using stream As System.IO.FileStream = System.IO.File.OpenRead(openFileDialog.FileName)
                ' The stream is closed by Using once the iCal importer has read it.
                RadScheduler1.Import(stream, New Telerik.WinControls.UI.Scheduler.ICalendar.SchedulerICalendarImporter())
            End Using
        End If
    End Sub

    Private Sub RadButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadButton1.Click
        Dim saveFileDialog As New SaveFileDialog()
        saveFileDialog.AddExtension = True
        saveFileDialog.DefaultExt = ".xml"
        saveFileDialog.Filter = "iCal files (*.ics)|*.ics|All files (*.*)|*.*"

        If saveFileDialog.ShowDialog() = DialogResult.OK Then
            ' File.Create overwrites a file that already exists at the chosen path.
            Using stream As System.IO.FileStream = System.IO.File.Create(saveFileDialog.FileName)
                RadScheduler1.Export(stream, New Telerik.WinControls.UI.Scheduler.ICalendar.SchedulerICalendarExporter())
            End Using
        End If
    End Sub

    Private Sub RadButtonElement1_Click(sender As System.Object, e As System.EventArgs) Handles RadButtonElement1.Click
        ' Removes every appointment from the scheduler without asking for confirmation.
        RadScheduler1.Appointments.Clear()
    End Sub


End Class
