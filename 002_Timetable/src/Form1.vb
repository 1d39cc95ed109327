' A Windows Forms timetable of study chapters, kept in the shared timetable list and shown as rows
' in ListView1. Menu handlers load the list from XML, save it back, and change the chapter behind
' the selected row by matching its title column against every Chapter's title. After a load, date
' change, hours change or removal, the list view is rebuilt from timetable, so the list is the
' data and the rows are only a view of it.
Imports System.Windows.Forms.ListView
Imports MetroFramework
Imports System.Xml
Imports System.Xml.Serialization
Imports System.IO

Public Class Form1
    ''' <summary>
    ''' Shared by every handler. It is replaced wholesale on load and edited in place everywhere
    ''' else.
    ''' </summary>
    Public timetable As New List(Of Chapter)
    
    ''' <summary>
    ''' Opens the default Form2 instance and hides this form rather than closing it, so timetable
    ''' stays in memory.
    ''' </summary>
    Private Sub NewTimetableToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles NewTimetableToolStripMenuItem.Click
        Form2.Show()
        Hide()
    End Sub

    Private Sub LoadTimetableToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles LoadTimetableToolStripMenuItem.Click
        Try
            If OpenFileDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
                Dim serializer As New Xml.Serialization.XmlSerializer(GetType(List(Of Chapter)))
                Using reader As IO.FileStream = IO.File.OpenRead(OpenFileDialog1.FileName)
                    ' The assignment happens only after Deserialize returns, so a bad file leaves
                    ' the old list and rows untouched; the Catch below swallows the error.
                    timetable = CType(serializer.Deserialize(reader), List(Of Chapter))
                End Using
                ListView1.Items.Clear()
                For Each chapter As Chapter In timetable
                    Dim items() As String = {chapter.subject, chapter.title, CStr(chapter.assign), CStr(chapter.HoursNeeded), CStr(chapter.complete), CStr(chapter.revised)}
                    Dim row As New ListViewItem(items)
                    ' The comparison is strict, so a chapter assigned before today and still
                    ' marked "O" turns red, while one assigned today does not.
                    If chapter.assign < Now.Date Then
                        If chapter.complete = "O"c Then
                            row.BackColor = Color.Red
                        End If
                    End If
                    ' Needed so the symbol font set on columns 4 and 5 is drawn instead of the
                    ' row's default font.
                    row.UseItemStyleForSubItems = False
                    row.SubItems(4).Font = New Drawing.Font("Wingdings 2", 10, FontStyle.Regular)
                    row.SubItems(5).Font = New Drawing.Font("Wingdings 2", 10, FontStyle.Regular)
                    ListView1.Items.Add(row)
                Next
            End If
        Catch ex As Exception
            'No need to display any error message
        End Try
    End Sub

    Private Sub SaveTimetableToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SaveTimetableToolStripMenuItem.Click
        Try
            If SaveFileDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
                ' timetable.GetType gives List(Of Chapter), matching the type the load handler
                ' deserializes. File.Create overwrites any existing file.
                Dim serializer As New Xml.Serialization.XmlSerializer(timetable.GetType)
                Using writer As IO.FileStream = IO.File.Create(SaveFileDialog1.FileName)
                    serializer.Serialize(writer, timetable)
                End Using
            End If
        Catch ex As Exception
            MessageBox.Show("The timetable could not be saved: " & ex.Message, "Productivity", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub MarkAsDoneOnceToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles MarkAsDoneOnceToolStripMenuItem.Click
        Try
            Dim selected As ListView.SelectedListViewItemCollection
            Dim item As ListViewItem
            Dim title As String
            selected = ListView1.SelectedItems
            ' With nothing selected this throws and the silent Catch makes the click do nothing.
            item = selected(0)
            ' Changes only the visible cell; the row is not recoloured, so a red overdue row stays
            ' red until the list is rebuilt.
            item.SubItems(4).Text = "P"
            title = item.SubItems(1).Text
            ' Every chapter with this title is marked, so chapters that share a title change
            ' together.
            For Each chapter As Chapter In timetable
                If title = chapter.title Then
                    chapter.complete = "P"c
                End If
            Next
        Catch ex As Exception

        End Try
    End Sub

    Private Sub MarkAsRevisedToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles MarkAsRevisedToolStripMenuItem.Click
        Try
            Dim selected As ListView.SelectedListViewItemCollection
            Dim item As ListViewItem
            Dim title As String
            selected = ListView1.SelectedItems
            item = selected(0)
            ' The row's column 4 text is checked, not the Chapter, so revising is refused while
            ' the visible completion cell still reads "O".
            If item.SubItems(4).Text = "O" Then
                MessageBox.Show("Chapter needs to be done once before revising.", "Productivity", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            Else
                item.SubItems(5).Text = "P"
                item.BackColor = Color.Green
            End If
            title = item.SubItems(1).Text
            For Each chapter As Chapter In timetable
                If title = chapter.title Then
                    chapter.revised = "P"c
                End If
            Next
        Catch ex As Exception

        End Try
    End Sub

    Private Sub ClearChaptersToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ClearChaptersToolStripMenuItem.Click
        Dim remove As Chapter
        ' Iterates over a ToList copy so that removing from timetable does not break the
        ' enumeration.
        For Each remove In timetable.ToList()
            ' Only the date part is compared, so any chapter assigned today is removed whatever
            ' its time of day.
            If remove.assign.Date = Today Then
                timetable.Remove(remove)
            End If
        Next
        ListView1.Items.Clear()
        For Each chapter As Chapter In timetable
            Dim items() As String = {chapter.subject, chapter.title, CStr(chapter.assign), CStr(chapter.HoursNeeded), CStr(chapter.complete), CStr(chapter.revised)}
            Dim row As New ListViewItem(items)
            If chapter.assign < Now.Date Then
                If chapter.complete = "O"c Then
                    row.BackColor = Color.Red
                End If
            End If
            row.UseItemStyleForSubItems = False
            row.SubItems(4).Font = New Drawing.Font("Wingdings 2", 10, FontStyle.Regular)
            row.SubItems(5).Font = New Drawing.Font("Wingdings 2", 10, FontStyle.Regular)
            ListView1.Items.Add(row)
        Next
    End Sub
    ''' <summary>
    ''' Shows only chapters assigned today, with subject, title and hours, in the list on the
    ''' TodayChapters form.
    ''' </summary>
    Private Sub ViewAllChaptersToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ViewAllChaptersToolStripMenuItem.Click
        TodayChapters.ListView1.Items.Clear()
        For Each chapter As Chapter In timetable
            If chapter.assign.Date = Today Then
                Dim items() As String = {chapter.subject, chapter.title, CStr(chapter.HoursNeeded)}
                Dim row As New ListViewItem(items)
                TodayChapters.ListView1.Items.Add(row)
            End If
        Next
        TodayChapters.Show()
    End Sub

    Private Sub DateToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DateToolStripMenuItem.Click
        Try
            ' Read in the month-first format asked for, whatever the culture; text it cannot parse
            ' throws before any chapter is touched.
            Dim newDate As DateTime = DateTime.ParseExact(InputBox("Enter the new date value in mm/dd/yyyy format.", "Productivity - Timetable Manager"), "M/d/yyyy", Globalization.CultureInfo.InvariantCulture)
            Dim selected As ListView.SelectedListViewItemCollection
            Dim item As ListViewItem
            Dim title As String
            selected = ListView1.SelectedItems
            item = selected(0)
            title = item.SubItems(1).Text
            ' Every chapter whose title matches gets the new date; rows are then rebuilt without
            ' the red overdue colouring used elsewhere.
            For Each chapter As Chapter In timetable
                If chapter.title = title Then
                    chapter.assign = newDate
                End If
            Next
            ListView1.Items.Clear()
            For Each chapter As Chapter In timetable
                ' The date column uses the short date pattern of the current culture here, while
                ' the load handler uses CStr.
                Dim items() As String = {chapter.subject, chapter.title, chapter.assign.ToString("d"), CStr(chapter.HoursNeeded), CStr(chapter.complete), CStr(chapter.revised)}
                Dim row As New ListViewItem(items)
                row.SubItems(4).Font = New Drawing.Font("Wingdings 2", 10, FontStyle.Regular)
                row.SubItems(5).Font = New Drawing.Font("Wingdings 2", 10, FontStyle.Regular)
                row.UseItemStyleForSubItems = False
                ListView1.Items.Add(row)
            Next
        Catch ex As Exception

        End Try
    End Sub

    Private Sub HoursNeededToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles HoursNeededToolStripMenuItem.Click
        Try
            ' CInt rounds to even, so "2.5" becomes 2 and "3.5" becomes 4; empty or non-numeric
            ' text throws before any chapter changes and is swallowed.
            Dim hours As Integer = CInt(InputBox("Enter the new value.", "Productivity - Timetable Manager"))
            Dim selected As ListView.SelectedListViewItemCollection
            Dim item As ListViewItem
            Dim title As String
            selected = ListView1.SelectedItems
            item = selected(0)
            title = item.SubItems(1).Text
            For Each chapter As Chapter In timetable
                ' As with the date, all chapters sharing the selected title receive the new hours.
                If chapter.title = title Then
                    chapter.HoursNeeded = hours
                End If
            Next
            ListView1.Items.Clear()
            For Each chapter As Chapter In timetable
                Dim items() As String = {chapter.subject, chapter.title, chapter.assign.ToString("d"), CStr(chapter.HoursNeeded), CStr(chapter.complete), CStr(chapter.revised)}
                Dim row As New ListViewItem(items)
                row.SubItems(4).Font = New Drawing.Font("Wingdings 2", 10, FontStyle.Regular)
                row.SubItems(5).Font = New Drawing.Font("Wingdings 2", 10, FontStyle.Regular)
                row.UseItemStyleForSubItems = False
                ListView1.Items.Add(row)
            Next
        Catch ex As Exception

        End Try
    End Sub
End Class
