<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.TimetableToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.NewTimetableToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.LoadTimetableToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SaveTimetableToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ChapterToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MarkAsDoneOnceToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MarkAsRevisedToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ModifyDetailsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DateToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.HoursNeededToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TodayToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ViewAllChaptersToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ClearChaptersToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ListView1 = New System.Windows.Forms.ListView()
        Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader2 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader3 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader6 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader4 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader5 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.MenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TimetableToolStripMenuItem, Me.ChapterToolStripMenuItem, Me.TodayToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(744, 24)
        Me.MenuStrip1.TabIndex = 0
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'TimetableToolStripMenuItem
        '
        Me.TimetableToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NewTimetableToolStripMenuItem, Me.LoadTimetableToolStripMenuItem, Me.SaveTimetableToolStripMenuItem})
        Me.TimetableToolStripMenuItem.Name = "TimetableToolStripMenuItem"
        Me.TimetableToolStripMenuItem.Size = New System.Drawing.Size(72, 20)
        Me.TimetableToolStripMenuItem.Text = "Timetable"
        '
        'NewTimetableToolStripMenuItem
        '
        Me.NewTimetableToolStripMenuItem.Name = "NewTimetableToolStripMenuItem"
        Me.NewTimetableToolStripMenuItem.Size = New System.Drawing.Size(156, 22)
        Me.NewTimetableToolStripMenuItem.Text = "New Timetable"
        '
        'LoadTimetableToolStripMenuItem
        '
        Me.LoadTimetableToolStripMenuItem.Name = "LoadTimetableToolStripMenuItem"
        Me.LoadTimetableToolStripMenuItem.Size = New System.Drawing.Size(156, 22)
        Me.LoadTimetableToolStripMenuItem.Text = "Load Timetable"
        '
        'SaveTimetableToolStripMenuItem
        '
        Me.SaveTimetableToolStripMenuItem.Name = "SaveTimetableToolStripMenuItem"
        Me.SaveTimetableToolStripMenuItem.Size = New System.Drawing.Size(156, 22)
        Me.SaveTimetableToolStripMenuItem.Text = "Save Timetable"
        '
        'ChapterToolStripMenuItem
        '
        Me.ChapterToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MarkAsDoneOnceToolStripMenuItem, Me.MarkAsRevisedToolStripMenuItem, Me.ModifyDetailsToolStripMenuItem})
        Me.ChapterToolStripMenuItem.Name = "ChapterToolStripMenuItem"
        Me.ChapterToolStripMenuItem.Size = New System.Drawing.Size(61, 20)
        Me.ChapterToolStripMenuItem.Text = "Chapter"
        '
        'MarkAsDoneOnceToolStripMenuItem
        '
        Me.MarkAsDoneOnceToolStripMenuItem.Name = "MarkAsDoneOnceToolStripMenuItem"
        Me.MarkAsDoneOnceToolStripMenuItem.Size = New System.Drawing.Size(177, 22)
        Me.MarkAsDoneOnceToolStripMenuItem.Text = "Mark as Done Once"
        '
        'MarkAsRevisedToolStripMenuItem
        '
        Me.MarkAsRevisedToolStripMenuItem.Name = "MarkAsRevisedToolStripMenuItem"
        Me.MarkAsRevisedToolStripMenuItem.Size = New System.Drawing.Size(177, 22)
        Me.MarkAsRevisedToolStripMenuItem.Text = "Mark as Revised"
        '
        'ModifyDetailsToolStripMenuItem
        '
        Me.ModifyDetailsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.DateToolStripMenuItem, Me.HoursNeededToolStripMenuItem})
        Me.ModifyDetailsToolStripMenuItem.Name = "ModifyDetailsToolStripMenuItem"
        Me.ModifyDetailsToolStripMenuItem.Size = New System.Drawing.Size(177, 22)
        Me.ModifyDetailsToolStripMenuItem.Text = "Modify Details"
        '
        'DateToolStripMenuItem
        '
        Me.DateToolStripMenuItem.Name = "DateToolStripMenuItem"
        Me.DateToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.DateToolStripMenuItem.Text = "Date"
        '
        'HoursNeededToolStripMenuItem
        '
        Me.HoursNeededToolStripMenuItem.Name = "HoursNeededToolStripMenuItem"
        Me.HoursNeededToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.HoursNeededToolStripMenuItem.Text = "Hours Needed"
        '
        'TodayToolStripMenuItem
        '
        Me.TodayToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ViewAllChaptersToolStripMenuItem, Me.ClearChaptersToolStripMenuItem})
        Me.TodayToolStripMenuItem.Name = "TodayToolStripMenuItem"
        Me.TodayToolStripMenuItem.Size = New System.Drawing.Size(52, 20)
        Me.TodayToolStripMenuItem.Text = "Today"
        '
        'ViewAllChaptersToolStripMenuItem
        '
        Me.ViewAllChaptersToolStripMenuItem.Name = "ViewAllChaptersToolStripMenuItem"
        Me.ViewAllChaptersToolStripMenuItem.Size = New System.Drawing.Size(166, 22)
        Me.ViewAllChaptersToolStripMenuItem.Text = "View All Chapters"
        '
        'ClearChaptersToolStripMenuItem
        '
        Me.ClearChaptersToolStripMenuItem.Name = "ClearChaptersToolStripMenuItem"
        Me.ClearChaptersToolStripMenuItem.Size = New System.Drawing.Size(166, 22)
        Me.ClearChaptersToolStripMenuItem.Text = "Clear Chapters"
        '
        'ListView1
        '
        Me.ListView1.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2, Me.ColumnHeader3, Me.ColumnHeader6, Me.ColumnHeader4, Me.ColumnHeader5})
        Me.ListView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ListView1.Font = New System.Drawing.Font("Calibri", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ListView1.Location = New System.Drawing.Point(0, 24)
        Me.ListView1.MultiSelect = False
        Me.ListView1.Name = "ListView1"
        Me.ListView1.Size = New System.Drawing.Size(744, 474)
        Me.ListView1.TabIndex = 1
        Me.ListView1.UseCompatibleStateImageBehavior = False
        Me.ListView1.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "Subject"
        Me.ColumnHeader1.Width = 136
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "Chapter"
        Me.ColumnHeader2.Width = 188
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.Text = "Date"
        Me.ColumnHeader3.Width = 144
        '
        'ColumnHeader6
        '
        Me.ColumnHeader6.Text = "Hours Needed"
        Me.ColumnHeader6.Width = 117
        '
        'ColumnHeader4
        '
        Me.ColumnHeader4.Text = "Done Once"
        Me.ColumnHeader4.Width = 94
        '
        'ColumnHeader5
        '
        Me.ColumnHeader5.Text = "Revised"
        Me.ColumnHeader5.Width = 107
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        Me.OpenFileDialog1.Filter = "Timetable Files |*.timetable"
        Me.OpenFileDialog1.Title = "Select File"
        '
        'SaveFileDialog1
        '
        Me.SaveFileDialog1.Filter = "Timetable Files |*.timetable"
        Me.SaveFileDialog1.Title = "Choose Location"
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(744, 498)
        Me.Controls.Add(Me.ListView1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "Form1"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Timetable Manager (Beta)"
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents TimetableToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ListView1 As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents NewTimetableToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LoadTimetableToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SaveTimetableToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents ColumnHeader4 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader5 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ChapterToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MarkAsDoneOnceToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MarkAsRevisedToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ColumnHeader6 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ModifyDetailsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TodayToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ViewAllChaptersToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ClearChaptersToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DateToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HoursNeededToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem

End Class
