<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RadRibbonForm1
    Inherits Telerik.WinControls.UI.RadRibbonForm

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
        Me.components = New System.ComponentModel.Container()
        Me.RadRibbonBar1 = New Telerik.WinControls.UI.RadRibbonBar()
        Me.RibbonTab1 = New Telerik.WinControls.UI.RibbonTab()
        Me.RadRibbonBarGroup1 = New Telerik.WinControls.UI.RadRibbonBarGroup()
        Me.RadRibbonBarButtonGroup1 = New Telerik.WinControls.UI.RadRibbonBarButtonGroup()
        Me.RadButtonElement1 = New Telerik.WinControls.UI.RadButtonElement()
        Me.RadRibbonBarBackstageView1 = New Telerik.WinControls.UI.RadRibbonBarBackstageView()
        Me.BackstageViewPage1 = New Telerik.WinControls.UI.BackstageViewPage()
        Me.RadButton2 = New Telerik.WinControls.UI.RadButton()
        Me.BackstageViewPage2 = New Telerik.WinControls.UI.BackstageViewPage()
        Me.RadButton1 = New Telerik.WinControls.UI.RadButton()
        Me.BackstageViewPage3 = New Telerik.WinControls.UI.BackstageViewPage()
        Me.RadButton3 = New Telerik.WinControls.UI.RadButton()
        Me.RadButton4 = New Telerik.WinControls.UI.RadButton()
        Me.RadButton5 = New Telerik.WinControls.UI.RadButton()
        Me.RadLabel1 = New Telerik.WinControls.UI.RadLabel()
        Me.radioDaily = New Telerik.WinControls.UI.RadRadioButton()
        Me.radioWeekly = New Telerik.WinControls.UI.RadRadioButton()
        Me.radioWeeklyCalendar = New Telerik.WinControls.UI.RadRadioButton()
        Me.radioMonthly = New Telerik.WinControls.UI.RadRadioButton()
        Me.radioDetails = New Telerik.WinControls.UI.RadRadioButton()
        Me.BackstageTabItem1 = New Telerik.WinControls.UI.BackstageTabItem()
        Me.BackstageTabItem2 = New Telerik.WinControls.UI.BackstageTabItem()
        Me.BackstageTabItem3 = New Telerik.WinControls.UI.BackstageTabItem()
        Me.Office2013LightTheme1 = New Telerik.WinControls.Themes.Office2013LightTheme()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.RadScheduler1 = New Telerik.WinControls.UI.RadScheduler()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.RadSchedulerNavigator1 = New Telerik.WinControls.UI.RadSchedulerNavigator()
        Me.RadSchedulerReminder1 = New Telerik.WinControls.UI.RadSchedulerReminder(Me.components)
        Me.RadReminder1 = New Telerik.WinControls.UI.RadReminder(Me.components)
        Me.RadPrintDocument1 = New Telerik.WinControls.UI.RadPrintDocument()
        Me.RadRibbonBar1.SuspendLayout()
        Me.RibbonTab1.SuspendLayout()
        Me.RadRibbonBarGroup1.SuspendLayout()
        Me.RadRibbonBarButtonGroup1.SuspendLayout()
        Me.RadRibbonBarBackstageView1.SuspendLayout()
        Me.BackstageViewPage1.SuspendLayout()
        Me.BackstageViewPage2.SuspendLayout()
        Me.BackstageViewPage3.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'RadRibbonBar1
        '
        Me.RadRibbonBar1.Controls.Add(Me.RibbonTab1)
        Me.RadRibbonBar1.BackstageControl = Me.RadRibbonBarBackstageView1
        Me.RadRibbonBar1.Dock = System.Windows.Forms.DockStyle.Top
        Me.RadRibbonBar1.Location = New System.Drawing.Point(0, 0)
        Me.RadRibbonBar1.Name = "RadRibbonBar1"
        Me.RadRibbonBar1.Size = New System.Drawing.Size(1000, 110)
        Me.RadRibbonBar1.TabIndex = 0
        '
        'RibbonTab1
        '
        Me.RibbonTab1.Controls.Add(Me.RadRibbonBarGroup1)
        Me.RibbonTab1.Name = "RibbonTab1"
        Me.RibbonTab1.Text = "Home"
        '
        'RadRibbonBarGroup1
        '
        Me.RadRibbonBarGroup1.Controls.Add(Me.RadRibbonBarButtonGroup1)
        Me.RadRibbonBarGroup1.Location = New System.Drawing.Point(4, 2)
        Me.RadRibbonBarGroup1.Name = "RadRibbonBarGroup1"
        Me.RadRibbonBarGroup1.Size = New System.Drawing.Size(130, 74)
        Me.RadRibbonBarGroup1.Text = "Appointments"
        '
        'RadRibbonBarButtonGroup1
        '
        Me.RadRibbonBarButtonGroup1.Controls.Add(Me.RadButtonElement1)
        Me.RadRibbonBarButtonGroup1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RadRibbonBarButtonGroup1.Name = "RadRibbonBarButtonGroup1"
        '
        'RadButtonElement1
        '
        Me.RadButtonElement1.Name = "RadButtonElement1"
        Me.RadButtonElement1.Text = "Clear"
        '
        'BackstageTabItem1
        '
        Me.BackstageTabItem1.Name = "BackstageTabItem1"
        Me.BackstageTabItem1.Page = Me.BackstageViewPage1
        Me.BackstageTabItem1.Text = "Import"
        '
        'BackstageTabItem2
        '
        Me.BackstageTabItem2.Name = "BackstageTabItem2"
        Me.BackstageTabItem2.Page = Me.BackstageViewPage2
        Me.BackstageTabItem2.Text = "Export"
        '
        'BackstageTabItem3
        '
        Me.BackstageTabItem3.Name = "BackstageTabItem3"
        Me.BackstageTabItem3.Page = Me.BackstageViewPage3
        Me.BackstageTabItem3.Text = "Print"
        '
        'RadRibbonBarBackstageView1
        '
        Me.RadRibbonBarBackstageView1.Controls.Add(Me.BackstageViewPage1)
        Me.RadRibbonBarBackstageView1.Controls.Add(Me.BackstageViewPage2)
        Me.RadRibbonBarBackstageView1.Controls.Add(Me.BackstageViewPage3)
        Me.RadRibbonBarBackstageView1.Items.AddRange(New System.Windows.Forms.Control() {Me.BackstageTabItem1, Me.BackstageTabItem2, Me.BackstageTabItem3})
        Me.RadRibbonBarBackstageView1.Name = "RadRibbonBarBackstageView1"
        Me.RadRibbonBarBackstageView1.SelectedItem = Me.BackstageTabItem1
        '
        'BackstageViewPage1
        '
        Me.BackstageViewPage1.Controls.Add(Me.RadButton2)
        Me.BackstageViewPage1.Name = "BackstageViewPage1"
        '
        'RadButton2
        '
        Me.RadButton2.Location = New System.Drawing.Point(20, 20)
        Me.RadButton2.Name = "RadButton2"
        Me.RadButton2.Size = New System.Drawing.Size(160, 40)
        Me.RadButton2.Text = "Import (.ics)"
        '
        'BackstageViewPage2
        '
        Me.BackstageViewPage2.Controls.Add(Me.RadButton1)
        Me.BackstageViewPage2.Name = "BackstageViewPage2"
        '
        'RadButton1
        '
        Me.RadButton1.Location = New System.Drawing.Point(20, 20)
        Me.RadButton1.Name = "RadButton1"
        Me.RadButton1.Size = New System.Drawing.Size(160, 40)
        Me.RadButton1.Text = "Export (.ics)"
        '
        'BackstageViewPage3
        '
        Me.BackstageViewPage3.Controls.Add(Me.RadButton3)
        Me.BackstageViewPage3.Controls.Add(Me.RadButton4)
        Me.BackstageViewPage3.Controls.Add(Me.RadButton5)
        Me.BackstageViewPage3.Controls.Add(Me.RadLabel1)
        Me.BackstageViewPage3.Controls.Add(Me.radioDaily)
        Me.BackstageViewPage3.Controls.Add(Me.radioWeekly)
        Me.BackstageViewPage3.Controls.Add(Me.radioWeeklyCalendar)
        Me.BackstageViewPage3.Controls.Add(Me.radioMonthly)
        Me.BackstageViewPage3.Controls.Add(Me.radioDetails)
        Me.BackstageViewPage3.Name = "BackstageViewPage3"
        '
        'RadButton3
        '
        Me.RadButton3.Location = New System.Drawing.Point(20, 20)
        Me.RadButton3.Name = "RadButton3"
        Me.RadButton3.Size = New System.Drawing.Size(160, 40)
        Me.RadButton3.Text = "Print"
        '
        'RadButton4
        '
        Me.RadButton4.Location = New System.Drawing.Point(20, 70)
        Me.RadButton4.Name = "RadButton4"
        Me.RadButton4.Size = New System.Drawing.Size(160, 40)
        Me.RadButton4.Text = "Print Preview"
        '
        'RadButton5
        '
        Me.RadButton5.Location = New System.Drawing.Point(20, 120)
        Me.RadButton5.Name = "RadButton5"
        Me.RadButton5.Size = New System.Drawing.Size(160, 40)
        Me.RadButton5.Text = "Print Settings"
        '
        'RadLabel1
        '
        Me.RadLabel1.Location = New System.Drawing.Point(220, 20)
        Me.RadLabel1.Name = "RadLabel1"
        Me.RadLabel1.Text = "Print style"
        '
        'radioDaily
        '
        Me.radioDaily.Location = New System.Drawing.Point(220, 45)
        Me.radioDaily.Name = "radioDaily"
        Me.radioDaily.Text = "Daily Style"
        '
        'radioWeekly
        '
        Me.radioWeekly.Location = New System.Drawing.Point(220, 70)
        Me.radioWeekly.Name = "radioWeekly"
        Me.radioWeekly.Text = "Weekly Style"
        '
        'radioWeeklyCalendar
        '
        Me.radioWeeklyCalendar.Location = New System.Drawing.Point(220, 95)
        Me.radioWeeklyCalendar.Name = "radioWeeklyCalendar"
        Me.radioWeeklyCalendar.Text = "Weekly Calendar Style"
        '
        'radioMonthly
        '
        Me.radioMonthly.Location = New System.Drawing.Point(220, 120)
        Me.radioMonthly.Name = "radioMonthly"
        Me.radioMonthly.Text = "Monthly Style"
        '
        'radioDetails
        '
        Me.radioDetails.Location = New System.Drawing.Point(220, 145)
        Me.radioDetails.Name = "radioDetails"
        Me.radioDetails.Text = "Details Style"
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.RadScheduler1)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Name = "Panel1"
        '
        'RadScheduler1
        '
        Me.RadScheduler1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RadScheduler1.Name = "RadScheduler1"
        Me.RadScheduler1.ThemeName = "Office2013Light"
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.RadSchedulerNavigator1)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(1000, 36)
        '
        'RadSchedulerNavigator1
        '
        Me.RadSchedulerNavigator1.AssociatedScheduler = Me.RadScheduler1
        Me.RadSchedulerNavigator1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RadSchedulerNavigator1.Name = "RadSchedulerNavigator1"
        '
        'RadSchedulerReminder1
        '
        Me.RadSchedulerReminder1.AssociatedScheduler = Me.RadScheduler1
        '
        'RadPrintDocument1
        '
        Me.RadPrintDocument1.AssociatedObject = Me.RadScheduler1
        Me.RadPrintDocument1.DocumentName = "Scheduler"
        '
        'RadRibbonForm1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1000, 700)
        Me.Controls.Add(Me.RadRibbonBarBackstageView1)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.RadRibbonBar1)
        Me.Name = "RadRibbonForm1"
        Me.Text = "Scheduler"
        Me.ThemeName = "Office2013Light"
        Me.RadRibbonBar1.ResumeLayout(False)
        Me.RibbonTab1.ResumeLayout(False)
        Me.RadRibbonBarGroup1.ResumeLayout(False)
        Me.RadRibbonBarButtonGroup1.ResumeLayout(False)
        Me.RadRibbonBarBackstageView1.ResumeLayout(False)
        Me.BackstageViewPage1.ResumeLayout(False)
        Me.BackstageViewPage2.ResumeLayout(False)
        Me.BackstageViewPage3.ResumeLayout(False)
        Me.BackstageViewPage3.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub


    Friend WithEvents RadRibbonBar1 As Telerik.WinControls.UI.RadRibbonBar
    Friend WithEvents RadRibbonBarBackstageView1 As Telerik.WinControls.UI.RadRibbonBarBackstageView
    Friend WithEvents Office2013LightTheme1 As Telerik.WinControls.Themes.Office2013LightTheme
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents RadScheduler1 As Telerik.WinControls.UI.RadScheduler
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents RadSchedulerNavigator1 As Telerik.WinControls.UI.RadSchedulerNavigator
    Friend WithEvents RadSchedulerReminder1 As Telerik.WinControls.UI.RadSchedulerReminder
    Friend WithEvents RadReminder1 As Telerik.WinControls.UI.RadReminder
    Friend WithEvents RibbonTab1 As Telerik.WinControls.UI.RibbonTab
    Friend WithEvents RadRibbonBarGroup1 As Telerik.WinControls.UI.RadRibbonBarGroup
    Friend WithEvents RadRibbonBarButtonGroup1 As Telerik.WinControls.UI.RadRibbonBarButtonGroup
    Friend WithEvents RadButtonElement1 As Telerik.WinControls.UI.RadButtonElement
    Friend WithEvents BackstageViewPage2 As Telerik.WinControls.UI.BackstageViewPage
    Friend WithEvents RadButton1 As Telerik.WinControls.UI.RadButton
    Friend WithEvents BackstageViewPage1 As Telerik.WinControls.UI.BackstageViewPage
    Friend WithEvents RadButton2 As Telerik.WinControls.UI.RadButton
    Friend WithEvents BackstageTabItem1 As Telerik.WinControls.UI.BackstageTabItem
    Friend WithEvents BackstageTabItem2 As Telerik.WinControls.UI.BackstageTabItem
    Friend WithEvents BackstageViewPage3 As Telerik.WinControls.UI.BackstageViewPage
    Friend WithEvents BackstageTabItem3 As Telerik.WinControls.UI.BackstageTabItem
    Friend WithEvents RadButton5 As Telerik.WinControls.UI.RadButton
    Friend WithEvents RadButton4 As Telerik.WinControls.UI.RadButton
    Friend WithEvents RadButton3 As Telerik.WinControls.UI.RadButton
    Friend WithEvents radioWeekly As Telerik.WinControls.UI.RadRadioButton
    Friend WithEvents radioMonthly As Telerik.WinControls.UI.RadRadioButton
    Friend WithEvents radioWeeklyCalendar As Telerik.WinControls.UI.RadRadioButton
    Friend WithEvents radioDetails As Telerik.WinControls.UI.RadRadioButton
    Friend WithEvents radioDaily As Telerik.WinControls.UI.RadRadioButton
    Friend WithEvents RadLabel1 As Telerik.WinControls.UI.RadLabel
    Friend WithEvents RadPrintDocument1 As Telerik.WinControls.UI.RadPrintDocument
End Class
