Imports System.Drawing
Imports System.IO
Imports Timetable
Imports Timetable.My

' Each test drives the program's default instances through Form1's menu, as a user does; the
' modal boxes and file dialogs it opens are answered by Answer.
Public Class TimetableTests
    Implements IDisposable
    ''' <summary>
    ''' Each test gets a fresh folder under the temp path, because xUnit makes a new instance of the
    ''' class per test; Dispose deletes it with everything saved or loaded there.
    ''' </summary>
    ReadOnly folder As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())

    Public Sub New()
        ' Mono's file dialog opens at its last folder, else at the Desktop, and stops at an error box
        ' when that folder is missing.
        Directory.CreateDirectory(Environment.GetFolderPath(Environment.SpecialFolder.Desktop))
        Directory.CreateDirectory(folder)
        ' Assigning Nothing to a default instance discards it, so the next read creates a new
        ' form. Without these resets a test would inherit the previous test's timetable, wizard
        ' page and list rows.
        MyProject.Forms.Form1 = Nothing
        MyProject.Forms.Form2 = Nothing
        MyProject.Forms.TodayChapters = Nothing
        ' Form1 is shown before any menu click; a later test asserts it is still visible after the
        ' wizard finishes.
        MyProject.Forms.Form1.Show()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The recursive delete also removes the files written by Save and LoadOwn.
        Directory.Delete(folder, True)
    End Sub

    ' Clicks, and answers each modal window it opens: types into its text box, then presses its
    ' accept button. Returns the last window's caption, or Nothing when none opened.
    Shared Function Answer(click As ToolStripItem, Optional typed As String = Nothing) As String
        ' Adapts a menu item to the Action overload by passing its PerformClick.
        Return Answer(AddressOf click.PerformClick, typed)
    End Function

    ''' <summary>
    ''' The ticks reach this handler while click() is still running, because a modal box runs its
    ''' own message loop. If click() opens no box, no loop runs, no tick fires and Nothing is
    ''' returned. If an error box opens and then closes, its caption is returned, for example
    ''' "Error".
    ''' </summary>
    Shared Function Answer(click As Action, Optional typed As String = Nothing) As String
        Dim caption As String = Nothing
        Dim answered As New List(Of Form)
        ' A Windows Forms timer ticks on the UI thread, so the handler can touch the boxes
        ' directly; 50 ms is the polling period.
        Dim timer As New Timer With {.Interval = 50}
        AddHandler timer.Tick,
            Sub()
                ' Only forms shown with ShowDialog are Modal, so Form1 and the wizard are never
                ' answered. The answered list keeps a box that is still closing from being
                ' answered twice.
                Dim box = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(f) f.Modal AndAlso Not answered.Contains(f))
                If box Is Nothing Then Return
                answered.Add(box)
                caption = box.Text
                ' First() throws when the box has no TextBox, so typed must be given only for
                ' boxes that have one.
                If typed IsNot Nothing Then box.Controls.OfType(Of TextBox).First().Text = typed
                ' Pressing AcceptButton runs the box's own OK logic, and file dialogs also end
                ' this way; a box without one is closed instead.
                If box.AcceptButton IsNot Nothing Then box.AcceptButton.PerformClick() Else box.Close()
            End Sub
        timer.Start()
        click()
        ' Stopped once click returns, so the timer cannot answer a box opened by a later step.
        timer.Stop()
        Return caption
    End Function

    ''' <summary>
    ''' Each row becomes its subitem texts joined by "|", for example "Maths|Algebra|&lt;short
    ''' date&gt;|0|O|O". As the tests read it, index 2 is the day, 3 the hours, 4 the done mark and
    ''' 5 the revised mark.
    ''' </summary>
    Shared Function Rows() As String()
        Return MyProject.Forms.Form1.ListView1.Items.Cast(Of ListViewItem).Select(
            Function(r) String.Join("|", r.SubItems.Cast(Of ListViewItem.ListViewSubItem).Select(Function(s) s.Text))).ToArray()
    End Function

    ''' <summary>
    ''' Stands in for a drag: the title moves from the unassigned list to the list for the current
    ''' day.
    ''' </summary>
    Shared Sub Drag(title As String)
        MyProject.Forms.Form2.DragDropListBox1.Items.Remove(title)
        MyProject.Forms.Form2.DragDropListBox2.Items.Add(title)
    End Sub

    ''' <summary>
    ''' Opens the wizard through the menu, then enters three chapters; Chapter() relies on these
    ''' titles being unique.
    ''' </summary>
    Shared Sub AddChapters()
        Answer(MyProject.Forms.Form1.NewTimetableToolStripMenuItem)
        For Each pair In {"Algebra|Maths", "Optics|Physics", "Cells|Biology"}
            ' Each pair is "title|subject", split into the two text boxes.
            MyProject.Forms.Form2.TextBox1.Text = pair.Split("|"c)(0)
            MyProject.Forms.Form2.TextBox2.Text = pair.Split("|"c)(1)
            MyProject.Forms.Form2.MetroTile1.PerformClick()
        Next
    End Sub

    ''' <summary>
    ''' Returns Nothing when the range is accepted, or "Productivity" when the wizard refuses it,
    ''' for example a start before today or a start after the finish.
    ''' </summary>
    Shared Function Plan(start As Date, finish As Date) As String
        MyProject.Forms.Form2.DateTimePicker1.Value = start
        MyProject.Forms.Form2.DateTimePicker2.Value = finish
        Return Answer(AddressOf MyProject.Forms.Form2.MetroTile3.PerformClick)
    End Function

    ' Algebra and Optics today, Cells tomorrow.
    Shared Sub RunWizard()
        AddChapters()
        ' MetroTile2 is pressed before Plan, the same order the first test uses before it sets any
        ' dates.
        MyProject.Forms.Form2.MetroTile2.PerformClick()
        Plan(Today, Today.AddDays(1))
        ' Both are assigned to the first day, today.
        Drag("Algebra") : Drag("Optics")
        ' Assigns the dragged chapters and moves the wizard on to the next day, tomorrow.
        MyProject.Forms.Form2.MetroTile4.PerformClick()
        Drag("Cells")
        ' On the last day MetroTile4 opens a box, so it goes through Answer.
        Answer(AddressOf MyProject.Forms.Form2.MetroTile4.PerformClick)
    End Sub

    ''' <summary>
    ''' FileName is set before the click, so the file dialog opens with this path and Answer accepts
    ''' it.
    ''' </summary>
    Function Save() As String
        Dim file = Path.Combine(folder, "saved.timetable")
        MyProject.Forms.Form1.SaveFileDialog1.FileName = file
        Answer(MyProject.Forms.Form1.SaveTimetableToolStripMenuItem)
        Return file
    End Function

    ''' <summary>
    ''' Same as Save, through OpenFileDialog1.
    ''' </summary>
    Shared Sub Load(file As String)
        MyProject.Forms.Form1.OpenFileDialog1.FileName = file
        Answer(MyProject.Forms.Form1.LoadTimetableToolStripMenuItem)
    End Sub

    ' Loads a file of Algebra (yesterday, not done), Optics (yesterday, done) and Cells (today).
    Sub LoadOwn()
        ' The "s" format gives sortable ISO-style date-times such as yyyy-MM-ddTHH:mm:ss, which
        ' the XML attributes carry without depending on culture.
        Dim d0 = Today.AddDays(-1).ToString("s"), d1 = Today.ToString("s")
        Dim file = Path.Combine(folder, "own.timetable")
        ' The file is hand-written in the shape the loader reads: one Chapter element per chapter,
        ' with attributes in single quotes.
        IO.File.WriteAllText(file, "<ArrayOfChapter>" &
            "<Chapter Title='Algebra' Assign='" & d0 & "' Subject='Maths' Complete='79' Revised='79' HoursNeeded='0' />" &
            "<Chapter Title='Optics' Assign='" & d0 & "' Subject='Physics' Complete='80' Revised='79' HoursNeeded='2' />" &
            "<Chapter Title='Cells' Assign='" & d1 & "' Subject='Biology' Complete='79' Revised='79' HoursNeeded='3' />" &
            "</ArrayOfChapter>")
        Load(file)
    End Sub

    ''' <summary>
    ''' Single throws when no chapter, or more than one, has the title; the wizard's refusal of
    ''' duplicates keeps titles unique.
    ''' </summary>
    Shared Function Chapter(title As String) As Chapter
        Return MyProject.Forms.Form1.timetable.Single(Function(c) c.title = title)
    End Function

    Shared Sub [Select](row As Integer)
        ' Menu commands act on the selected row, so each test selects one before clicking.
        MyProject.Forms.Form1.ListView1.Items(row).Selected = True
    End Sub

    <Fact>
    Sub NewTimetableRefusesDuplicateTitleAndBadDatesThenListsEveryChapterWithItsDay()
        ' The later asserts rely on these three chapters and on their order.
        AddChapters()
        Dim wizard = MyProject.Forms.Form2
        ' TextBox2 still holds "Biology", so only the duplicate title can cause the refusal.
        wizard.TextBox1.Text = "Optics"
        Assert.Equal("Error", Answer(AddressOf wizard.MetroTile1.PerformClick))
        ' The refused duplicate is not added.
        Assert.Equal(3, MyProject.Forms.Form1.timetable.Count)
        wizard.MetroTile2.PerformClick()
        Assert.Equal("Productivity", Plan(Today.AddDays(-1), Today.AddDays(1)))
        Assert.Equal("Productivity", Plan(Today.AddDays(2), Today.AddDays(1)))
        ' Label1 reads "2" after the two refusals.
        Assert.Equal("2", wizard.Label1.Text)

        ' Nothing means no box opened: today to tomorrow is accepted, and all three chapters wait
        ' to be dragged.
        Assert.Null(Plan(Today, Today.AddDays(1)))
        Assert.Equal(3, wizard.DragDropListBox1.Items.Count)
        Drag("Algebra")
        wizard.MetroTile4.PerformClick()
        ' After the first MetroTile4 the wizard shows the second day, as a short date.
        Assert.Equal(Today.AddDays(1).ToString("d"), wizard.lblDate.Text)
        Drag("Cells")
        ' Finishing on the last day shows a box with this caption.
        Assert.Equal("Productivity", Answer(AddressOf wizard.MetroTile4.PerformClick))

        ' Optics, never dragged, gets the last day.
        Dim d0 = Today.ToString("d"), d1 = Today.AddDays(1).ToString("d")
        ' Rows keep the order of entry, with 0 hours and "O" in both mark columns.
        Assert.Equal({"Maths|Algebra|" & d0 & "|0|O|O", "Physics|Optics|" & d1 & "|0|O|O", "Biology|Cells|" & d1 & "|0|O|O"}, Rows())
        Assert.True(MyProject.Forms.Form1.Visible)
    End Sub

    <Fact>
    Sub TimetableSavedAfterSecondWizardRunLoadsBackWithItsRowsOnlyAndMarksAndStillRefusesRevised()
        ' The first run is saved to a folder that does not exist, which is refused with a box.
        RunWizard()
        MyProject.Forms.Form1.SaveFileDialog1.FileName = Path.Combine(folder, "missing", "saved.timetable")
        Assert.Equal("Productivity", Answer(MyProject.Forms.Form1.SaveTimetableToolStripMenuItem))
        ' The second run must replace the first run's chapters, not add to them, so three rows
        ' remain.
        RunWizard()
        Dim shown = Rows()
        Assert.Equal(3, shown.Length)
        ' Saving and loading back into the same form must give the same rows.
        Load(Save())
        Assert.Equal(shown, Rows())
        [Select](0)
        ' Row 0 is not done, so revising it is refused.
        Assert.Equal("Productivity", Answer(MyProject.Forms.Form1.MarkAsRevisedToolStripMenuItem))
        ' The revised column keeps "O".
        Assert.Equal("O", MyProject.Forms.Form1.ListView1.Items(0).SubItems(5).Text)
    End Sub

    <Fact>
    Sub LoadTimetableShowsOverdueChapterThatIsNotDoneInRed()
        ' Only Algebra is both overdue and not done.
        LoadOwn()
        Dim d = Today.AddDays(-1).ToString("d")
        Assert.Equal({"Maths|Algebra|" & d & "|0|O|O", "Physics|Optics|" & d & "|2|P|O", "Biology|Cells|" & Today.ToString("d") & "|3|O|O"}, Rows())
        ' Optics is overdue too, but done, so it keeps the default colour; Cells is due today and
        ' is not red.
        Assert.Equal({Color.Red, SystemColors.Window, SystemColors.Window},
                     MyProject.Forms.Form1.ListView1.Items.Cast(Of ListViewItem).Select(Function(r) r.BackColor).ToArray())
    End Sub

    <Fact>
    Sub MarkAsDoneOnceMarksRowAndChapter()
        LoadOwn()
        [Select](0)
        ' Marks the selected row done without opening a box.
        MyProject.Forms.Form1.MarkAsDoneOnceToolStripMenuItem.PerformClick()
        Assert.Equal("P", MyProject.Forms.Form1.ListView1.Items(0).SubItems(4).Text)
        ' The mark is stored on the chapter as the Char 'P' and shown in column 4 as "P".
        Assert.Equal("P"c, Chapter("Algebra").complete)
    End Sub

    <Fact>
    Sub MarkAsRevisedRefusesChapterNotDoneAndMarksDoneOneGreen()
        LoadOwn()
        [Select](0)
        ' Algebra is not done, so revising it is refused and its revised mark stays 'O'.
        Assert.Equal("Productivity", Answer(MyProject.Forms.Form1.MarkAsRevisedToolStripMenuItem))
        Assert.Equal("O"c, Chapter("Algebra").revised)
        [Select](1)
        ' Optics is done, so no box opens.
        Assert.Null(Answer(MyProject.Forms.Form1.MarkAsRevisedToolStripMenuItem))
        Dim row = MyProject.Forms.Form1.ListView1.Items(1)
        ' Colours are compared by Name, so a row turned green shows as "Green".
        Assert.Equal({"P", Color.Green.Name}, {row.SubItems(5).Text, row.BackColor.Name})
        Assert.Equal("P"c, Chapter("Optics").revised)
    End Sub

    ''' <summary>
    ''' Runs once per InlineData row, with the submenu text, the column to check and the text typed
    ''' into the input box.
    ''' </summary>
    <Theory>
    <InlineData("Date", 2, "12/31/2030")>
    <InlineData("Hours Needed", 3, "5")>
    Sub ModifyDetailsChangesRowAndTextThatDoesNotParseChangesNothing(detail As String, column As Integer, typed As String)
        LoadOwn()
        ' Single throws unless exactly one submenu item has that text.
        Dim item = MyProject.Forms.Form1.ModifyDetailsToolStripMenuItem.DropDownItems.Cast(Of ToolStripItem).Single(Function(i) i.Text = detail)
        [Select](2)
        ' Answer types into the input box and accepts it.
        Answer(item, typed)
        Dim changed = Rows()
        ' The typed text appears unchanged in that column of the edited row.
        Assert.Equal(typed, changed(2).Split("|"c)(column))
        ' Row 2 is selected again, so the second edit targets the same row whatever the first did
        ' to the selection.
        [Select](2)
        ' "someday" parses neither as a date nor as hours, so every row must stay as it was.
        Answer(item, "someday")
        Assert.Equal(changed, Rows())
    End Sub

    <Fact>
    Sub ViewAllChaptersListsTodaysChapters()
        LoadOwn()
        ' Of the loaded chapters only Cells is assigned today; the two from yesterday are left
        ' out.
        MyProject.Forms.Form1.ViewAllChaptersToolStripMenuItem.PerformClick()
        ' The other form's rows read as subject, title and hours.
        Dim listed = MyProject.Forms.TodayChapters.ListView1.Items.Cast(Of ListViewItem).
            Select(Function(r) r.Text & "|" & r.SubItems(1).Text & "|" & r.SubItems(2).Text)
        Assert.Equal({"Biology|Cells|3"}, listed)
        Assert.True(MyProject.Forms.TodayChapters.Visible)
    End Sub

    <Fact>
    Sub ClearChaptersDropsTodaysChapters()
        ' Clearing an empty timetable must not fail.
        MyProject.Forms.Form1.ClearChaptersToolStripMenuItem.PerformClick()
        LoadOwn()
        ' Only today's chapter, Cells, is dropped; the two from yesterday stay in the timetable
        ' and in the list.
        MyProject.Forms.Form1.ClearChaptersToolStripMenuItem.PerformClick()
        Assert.Equal({"Algebra", "Optics"}, MyProject.Forms.Form1.timetable.Select(Function(c) c.title))
        Assert.Equal({"Algebra", "Optics"}, MyProject.Forms.Form1.ListView1.Items.Cast(Of ListViewItem).Select(Function(r) r.SubItems(1).Text))
    End Sub
End Class
