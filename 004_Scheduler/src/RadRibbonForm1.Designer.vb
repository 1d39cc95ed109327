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
