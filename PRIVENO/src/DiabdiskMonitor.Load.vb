' Initialises the disk monitor form when it loads. It clears the legend, selects the "% Disk Time"
' counter and loads counters, then sets the chart's starting Y maximum, the tick counters and a
' one-second timer. Unless the skin is "Default", it then recolours the form and its controls.
' Recolouring walks the form's top-level controls, then the TabPages inside any TabControl and the
' GroupBoxes on those pages, and matches each control's exact runtime type against a fixed set of
' WinForms and C1 types. The timer is enabled only after these fields hold their starting values.
Imports Microsoft.Win32
Imports Microsoft.VisualBasic
Imports System
Imports System.Data.SqlClient
Imports System.Object
Imports System.Security.Cryptography
Imports System.Collections
Imports System.Management
Imports System.DirectoryServices
Partial Public Class DiabdiskMonitor
    Inherits System.Windows.Forms.Form

    '% Disk Read Time, % Disk Time, % Idle Time, % Disk Write Time, Avg. Disk Queue Length, Avg. Disk sec/Read, Avg. Disk sec/Transfer, Avg. Disk sec/Write
    'Current Disk Queue Length, Disk Bytes/sec, Disk Read Bytes/sec, Disk Write Bytes/sec, Disk Transfers/sec, Disk Reads/sec, Disk Writes/sec
    Private Sub frmDiskMonitor_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ClearLegend()

        ' The counter name is assigned before LoadCounters is called, so anything LoadCounters
        ' reads from StrPerfCounter sees "% Disk Time" as the initial selection.
        StrPerfCounter = "% Disk Time"
        LoadCounters()

        ' The two-minute range is selected by default, and 100 is the starting upper Y limit,
        ' which fits a percentage counter such as "% Disk Time".
        Rdo2Min.Checked = True
        MaxAxisY = 100
        Counter1 = 0
        Counter2 = 1
        ' With one tick every 1000 ms, two minutes is 120 ticks, and 119 is the last index of a
        ' zero-based range of 120.
        IntTime = 119
        AvgCounter = 0
        ' The interval and starting values are set before the timer is enabled, so the first tick,
        ' about a second later, sees them all in place.
        Timer1.Interval = 1000
        Timer1.Enabled = True

        'skin form
        Dim c As C1.Win.C1Chart.ColorGeneration
        Dim col As C1.Win.C1Chart3D.ColorSetEnum
        Dim gc As Control = Nothing
        ' With the skin named "Default", this whole block is skipped and the designer colours stay
        ' unchanged.
        If strSkin <> "Default" Then
            ' The chart colour generation is copied into c here because the C1Chart branch below
            ' assigns it to ChartDiskUse.
            col = Pcolorset
            c = PcolorGeneration

            ' The form is coloured first, because WinForms controls whose BackColor and ForeColor
            ' are not set explicitly take these ambient values from their parent.
            Me.BackColor = BGSkin
            Me.ForeColor = FGSkin


            ' Only the form's direct children are visited here; controls nested in a Panel or a
            ' top-level GroupBox are not set one by one and rely on inherited ambient colours.
            For Each ctl As Control In Me.Controls
                ' The type is compared with "=", which is an exact match, so a class derived from,
                ' say, TextBox passes none of these tests and gets no explicit colours.
                Dim tp As Type = ctl.[GetType]()
                If tp = GetType(System.Windows.Forms.TextBox) Then
                    ctl.BackColor = BGSkin
                    ctl.ForeColor = FGSkin
                End If
                If tp = GetType(System.Windows.Forms.Button) Then
                    ctl.BackColor = BGSkin
                    ctl.ForeColor = FGSkin
                End If
                If tp = GetType(System.Windows.Forms.ListBox) Then
                    ctl.BackColor = BGSkin
                    ctl.ForeColor = FGSkin
                End If
                If tp = GetType(System.Windows.Forms.ComboBox) Then
                    ctl.BackColor = BGSkin
                    ctl.ForeColor = FGSkin
                End If
                If tp = GetType(System.Windows.Forms.RadioButton) Then
                    ctl.BackColor = BGSkin
                    ctl.ForeColor = FGSkin
                End If
                If tp = GetType(System.Windows.Forms.GroupBox) Then
                    ctl.BackColor = BGSkin
                    ctl.ForeColor = FGSkin
                End If
                If tp = GetType(System.Windows.Forms.CheckBox) Then
                    ctl.BackColor = BGSkin
                    ctl.ForeColor = FGSkin
                End If
                ' The Panel itself is recoloured, but its child controls are not visited.
                If tp = GetType(System.Windows.Forms.Panel) Then
                    ctl.BackColor = BGSkin
                    ctl.ForeColor = FGSkin
                End If
                If tp = GetType(System.Windows.Forms.RichTextBox) Then
                    ctl.BackColor = BGSkin
                    ctl.ForeColor = FGSkin
                End If
                ' Only the MenuStrip control's own colours change; its menu items are not visited
                ' here.
                If tp = GetType(System.Windows.Forms.MenuStrip) Then
                    ctl.BackColor = BGSkin
                    ctl.ForeColor = FGSkin
                End If
                If tp = GetType(System.Windows.Forms.Label) Then
                    ctl.BackColor = BGSkin
                    ctl.ForeColor = FGSkin
                End If
                If tp = GetType(System.Windows.Forms.ToolStrip) Then
                    ctl.BackColor = BGSkin
                    ctl.ForeColor = FGSkin
                End If
                If tp = GetType(System.Windows.Forms.DateTimePicker) Then
                    ctl.BackColor = BGSkin
                    ctl.ForeColor = FGSkin
                End If
                ' A TabControl gets no colours of its own here; instead its TabPages and their
                ' contents are recoloured.
                If tp = GetType(System.Windows.Forms.TabControl) Then
                    For Each tc As Control In ctl.Controls
                        Dim st As Type = tc.GetType()
                        ' Only TabPage children are handled; any other control type directly
                        ' inside the TabControl is left unchanged.
                        If st = GetType(System.Windows.Forms.TabPage) Then
                            For Each stc As Control In tc.Controls
                                Dim ti As Type = stc.[GetType]()
                                If ti = GetType(System.Windows.Forms.TextBox) Then
                                    stc.BackColor = BGSkin
                                    stc.ForeColor = FGSkin
                                End If
                                If ti = GetType(System.Windows.Forms.Button) Then
                                    stc.BackColor = BGSkin
                                    stc.ForeColor = FGSkin
                                End If
                                If ti = GetType(System.Windows.Forms.ListBox) Then
                                    stc.BackColor = BGSkin
                                    stc.ForeColor = FGSkin
                                End If
                                If ti = GetType(System.Windows.Forms.ComboBox) Then
                                    stc.BackColor = BGSkin
                                    stc.ForeColor = FGSkin
                                End If
                                If ti = GetType(System.Windows.Forms.RadioButton) Then
                                    stc.BackColor = BGSkin
                                    stc.ForeColor = FGSkin
                                End If
                                If ti = GetType(System.Windows.Forms.CheckBox) Then
                                    stc.BackColor = BGSkin
                                    stc.ForeColor = FGSkin
                                End If
                                If ti = GetType(System.Windows.Forms.Label) Then
                                    stc.BackColor = BGSkin
                                    stc.ForeColor = FGSkin
                                End If
                                If ti = GetType(System.Windows.Forms.RichTextBox) Then
                                    stc.BackColor = BGSkin
                                    stc.ForeColor = FGSkin
                                End If
                                If ti = GetType(System.Windows.Forms.BindingNavigator) Then
                                    stc.BackColor = BGSkin
                                    stc.ForeColor = FGSkin
                                End If


                                ' A GroupBox on a tab page has its children coloured with the base
                                ' skin, and then the GroupBox itself gets the odd-row colours.
                                If ti = GetType(System.Windows.Forms.GroupBox) Then
                                    ' gc is declared before the skin block and reused here as the
                                    ' loop variable, so it holds the last child visited when the
                                    ' loop ends.
                                    For Each gc In stc.Controls
                                        Dim pt As Type = gc.[GetType]()
                                        If pt = GetType(System.Windows.Forms.TextBox) Then
                                            gc.BackColor = BGSkin
                                            gc.ForeColor = FGSkin
                                        End If
                                        If pt = GetType(System.Windows.Forms.Button) Then
                                            gc.BackColor = BGSkin
                                            gc.ForeColor = FGSkin
                                        End If
                                        If pt = GetType(System.Windows.Forms.ListBox) Then
                                            gc.BackColor = BGSkin
                                            gc.ForeColor = FGSkin
                                        End If
                                        If pt = GetType(System.Windows.Forms.ComboBox) Then
                                            gc.BackColor = BGSkin
                                            gc.ForeColor = FGSkin
                                        End If
                                        If pt = GetType(System.Windows.Forms.RadioButton) Then
                                            gc.BackColor = BGSkin
                                            gc.ForeColor = FGSkin
                                        End If
                                        If pt = GetType(System.Windows.Forms.CheckBox) Then
                                            gc.BackColor = BGSkin
                                            gc.ForeColor = FGSkin
                                        End If
                                        If pt = GetType(System.Windows.Forms.Label) Then
                                            gc.BackColor = BGSkin
                                            gc.ForeColor = FGSkin
                                        End If
                                        If pt = GetType(System.Windows.Forms.DateTimePicker) Then
                                            gc.BackColor = BGSkin
                                            gc.ForeColor = FGSkin
                                        End If
                                        ' A nested GroupBox gets the base colours, but its own
                                        ' children are not visited.
                                        If pt = GetType(System.Windows.Forms.GroupBox) Then
                                            gc.BackColor = BGSkin
                                            gc.ForeColor = FGSkin
                                        End If
                                    Next
                                    ' These colours are set after the loop, so the GroupBox shows
                                    ' odd-row colours while the children set above keep the base
                                    ' skin.
                                    stc.BackColor = OddRowBGSkin
                                    stc.ForeColor = OddRowFGSkin
                                End If
                            Next
                            ' The TabPage is recoloured only after its contents, so it takes the
                            ' odd-row colours while its children keep the base skin.
                            tc.BackColor = OddRowBGSkin
                            tc.ForeColor = OddRowFGSkin
                        End If
                    Next
                End If

                ' The grid gets only its top-level back and fore colours here.
                If tp = GetType(C1.Win.C1TrueDBGrid.C1TrueDBGrid) Then
                    ctl.BackColor = BGSkin
                    ctl.ForeColor = FGSkin
                End If
                ' The match is on ctl, but the chart styled is always ChartDiskUse by name; when
                ' ChartDiskUse is the only top-level C1Chart, the two are the same control.
                If tp = GetType(C1.Win.C1Chart.C1Chart) Then
                    ctl.BackColor = BGSkin
                    ctl.ForeColor = FGSkin
                    ChartDiskUse.ColorGeneration = c
                    ' The plot area uses the odd-row background as BackColor, the even-row
                    ' background as BackColor2 and the even-row foreground as ForeColor.
                    ChartDiskUse.ChartArea.PlotArea.BackColor = OddRowBGSkin
                    ChartDiskUse.ChartArea.PlotArea.BackColor2 = EvenRowBGSkin
                    ChartDiskUse.ChartArea.PlotArea.ForeColor = EvenRowFGSkin
                End If

                ' The 3D chart takes the odd-row colours rather than the base skin colours.
                If tp = GetType(C1.Win.C1Chart3D.C1Chart3D) Then
                    ctl.BackColor = OddRowBGSkin
                    ctl.ForeColor = OddRowFGSkin
                End If
            Next
        End If
    End Sub

End Class
