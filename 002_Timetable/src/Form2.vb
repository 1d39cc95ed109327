''' <summary>
''' A three-step setup wizard that builds Form1's shared timetable list, starting it empty on each
''' load. Step one adds chapters with unique titles. Step two checks a start and end date and copies
''' every title into the first drag-drop list. Step three walks one day per click from the start
''' date, stamping titles dropped into the second list with the current day, then fills Form1's
''' ListView once the end date is passed or nothing is left to place.
''' </summary>
Public Class Form2
    ''' <summary>
    ''' Set when the dates pass validation; endDate later decides when the day loop stops and is the
    ''' fallback day for unplaced chapters.
    ''' </summary>
    Dim startDate, endDate As DateTime
    Private Sub MetroTile1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MetroTile1.Click
        For Each chap In Form1.timetable
            ' Titles are the only link from list box entries back to chapters, so a duplicate
            ' would make assignment ambiguous.
            If chap.title = TextBox1.Text Then
                MetroFramework.MetroMessageBox.Show(Me, "Chapter title is ambiguous: Another chapter already exists with the same name.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If
        Next

        Dim myChapter As Chapter = New Chapter()
        myChapter.title = TextBox1.Text
        myChapter.subject = TextBox2.Text
        Form1.timetable.Add(myChapter)

        TextBox1.Text = String.Empty
        TextBox2.Text = String.Empty

    End Sub

    Private Sub MetroTile2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MetroTile2.Click
        Label1.Text = "2"
        Label3.Text = "Set the start and end dates for the study plan."
        GroupBox1.Visible = False
        GroupBox2.Visible = True
    End Sub

    Private Sub Form2_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        GroupBox2.Visible = False
        GroupBox3.Visible = False
        Form1.timetable = New List(Of Chapter)

    End Sub

    Private Sub MetroTile3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MetroTile3.Click
        startDate = DateTimePicker1.Value.Date
        endDate = DateTimePicker2.Value.Date
        ' Only calendar dates are compared, so a start of today is accepted, and equal start and
        ' end gives a one-day plan.
        If (startDate < Now.Date) OrElse (endDate < Now.Date) OrElse (startDate > endDate) Then
            MetroFramework.MetroMessageBox.Show(Me, "Error with date values.", "Productivity", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        GroupBox2.Visible = False
        GroupBox3.Visible = True
        Label1.Text = "3"
        lblDate.Text = startDate.Date.ToString("d")
        Label3.Text = "Drag and drop the chapters according to when you plan on doing them. You can change this later."

        For Each chap As Chapter In Form1.timetable
            DragDropListBox1.Items.Add(chap.title)
        Next

    End Sub

    Private Sub MetroTile4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MetroTile4.Click

        Dim currDate As DateTime

        For Each item As String In DragDropListBox2.Items
            For Each chap In Form1.timetable
                If chap.title = item Then
                    ' lblDate's text carries the current day between clicks and is parsed back
                    ' each time.
                    chap.assign = CDate(lblDate.Text)
                    Exit For
                End If
            Next
        Next

        currDate = CDate(lblDate.Text)
        currDate = currDate.AddDays(1)
        ' Example: start 1st, end 3rd; the third click makes currDate the 4th, equal to endDate
        ' plus one, so setup finishes.
        If currDate = endDate.AddDays(1) OrElse DragDropListBox1.Items.Count = 0 Then
            MetroFramework.MetroMessageBox.Show(Me, "Timetable Setup Complete!", "Productivity", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Form1.ListView1.Items.Clear()
            For Each chap In Form1.timetable
                ' A chapter never dragged into a day gets the last day.
                If DragDropListBox1.Items.Contains(chap.title) Then chap.assign = endDate
                Dim arr() As String = {chap.subject, chap.title, chap.assign.ToString("d"), chap.HoursNeeded, "O", "O"}
                Dim itm As New ListViewItem(arr)
                ' These fonts only take effect because UseItemStyleForSubItems is False below.
                itm.SubItems(4).Font = New Font("Wingdings 2", 10, FontStyle.Regular)
                itm.SubItems(5).Font = New Font("Wingdings 2", 10, FontStyle.Regular)
                itm.UseItemStyleForSubItems = False
                Form1.ListView1.Items.Add(itm)
            Next

            Me.Close()
            Form1.Show()
        End If

        ' Moves to the next day and empties the day's list for fresh drops.
        lblDate.Text = currDate.ToString("d")
        DragDropListBox2.Items.Clear()

    End Sub
End Class
