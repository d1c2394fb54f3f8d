Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region "Initialized Components"
    ''' <summary>
    ''' Every field in this region is declared WithEvents, so any method whose Handles clause names
    ''' one of them is attached when the field is assigned, and is detached from the old object and
    ''' attached to the new one if the field is later reassigned.
    ''' </summary>
    Friend WithEvents urlBox As System.Windows.Forms.TextBox
    ''' <summary>
    ''' WebBrowser must only be touched from the STA thread that created it.
    ''' </summary>
    Friend WithEvents Browser As System.Windows.Forms.WebBrowser
    ''' <summary>
    ''' Friend access lets any code in the same assembly read and write these controls directly, but
    ''' as with the browser, such calls belong on the UI thread that created the form.
    ''' </summary>
    Friend WithEvents statusBox As System.Windows.Forms.TextBox
    Friend WithEvents logoutButton As System.Windows.Forms.Button
    Friend WithEvents refreshButton As System.Windows.Forms.Button
    Friend WithEvents monthBox As System.Windows.Forms.TextBox
    Friend WithEvents yearBox As System.Windows.Forms.TextBox
    Friend WithEvents Button1 As System.Windows.Forms.Button
    ''' <summary>
    ''' The Chart type lives in the System.Windows.Forms.DataVisualization assembly, so the project
    ''' must reference it for this and the other chart fields to compile.
    ''' </summary>
    Friend WithEvents dayChart As System.Windows.Forms.DataVisualization.Charting.Chart
    Friend WithEvents Button5 As System.Windows.Forms.Button
    Friend WithEvents Button6 As System.Windows.Forms.Button
    Friend WithEvents Button8 As System.Windows.Forms.Button
    Friend WithEvents Button9 As System.Windows.Forms.Button
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage5 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage4 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents dayCompareChart As System.Windows.Forms.DataVisualization.Charting.Chart
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents monthChart As System.Windows.Forms.DataVisualization.Charting.Chart
    Friend WithEvents monthCompareChart As System.Windows.Forms.DataVisualization.Charting.Chart
    ''' <summary>
    ''' In Details view, a ListView shows a sub-item's text only at indexes that have a ColumnHeader
    ''' in its Columns collection, so the header count limits how many values each row displays.
    ''' </summary>
    Friend WithEvents dayList As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader4 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader5 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader6 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader7 As System.Windows.Forms.ColumnHeader
    Friend WithEvents dayCompareList As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader8 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader9 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader10 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader11 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader12 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader13 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader14 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader15 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader16 As System.Windows.Forms.ColumnHeader
    Friend WithEvents monthList As System.Windows.Forms.ListView
    Friend WithEvents monthCompareList As System.Windows.Forms.ListView
    ''' <summary>
    ''' A ColumnHeader can belong to only one ListView's Columns collection at a time, and adding it
    ''' to a second list raises an error, so each list needs its own header objects.
    ''' </summary>
    Friend WithEvents ColumnHeader24 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader25 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader26 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader27 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader28 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader29 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader30 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader31 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader32 As System.Windows.Forms.ColumnHeader
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TabPage6 As System.Windows.Forms.TabPage
    ''' <summary>
    ''' A CheckBox raises CheckedChanged only when Checked actually changes, whether by the user or
    ''' by code; setting it to the value it already holds raises no event.
    ''' </summary>
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' This is the Windows Forms timer, so Tick runs on the UI thread and its handler can reach
    ''' Browser and the lists directly without Invoke.
    ''' </summary>
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    ''' <summary>
    ''' The menu opens on right-click only where a control's or the tray icon's ContextMenuStrip
    ''' property refers to it; otherwise it appears only when code calls its Show method.
    ''' </summary>
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    ''' <summary>
    ''' A NotifyIcon can linger in the tray after exit unless it is hidden or disposed.
    ''' </summary>
    Friend WithEvents NotifyIcon1 As System.Windows.Forms.NotifyIcon
    ''' <summary>
    ''' The short type names from here down resolve only because System.Windows.Forms is imported,
    ''' so they are the same types as the fully qualified declarations above.
    ''' </summary>
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents Label3 As Label
    Friend WithEvents Label10 As Label
    Friend WithEvents Label7 As Label
    Friend WithEvents Label5 As Label
    Friend WithEvents Label9 As Label
    Friend WithEvents Label8 As Label
    Friend WithEvents Label6 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents Label4 As Label
    Friend WithEvents Label11 As Label
    Friend WithEvents Label12 As Label
    ''' <summary>
    ''' Like the other headers, it holds only a reference, so it affects a list only once it is
    ''' added to that list's Columns collection.
    ''' </summary>
    Friend WithEvents ColumnHeader33 As ColumnHeader
#End Region

End Class
