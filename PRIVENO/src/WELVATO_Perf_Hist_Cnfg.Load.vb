' Loads the performance-history settings from the WELVATO database on strWELVATOServer into the
' form, shows the state and logon account of the local collector Windows service, then fills the
' lists and grids through LoadDropDowns, Load_Servers, Load_SQLServers and Load_Server_Counters.
' Class-level flags are set around these steps so other handlers can tell loading from user edits.
' Unless strSkin is "Default", it then recolors controls and the two charts from the shared skin
' colors. PerfCN is opened here and not closed in this handler.
Imports System.ServiceProcess
Imports System.Management


Partial Public Class WELVATO_Perf_Hist_Cnfg
    Inherits System.Windows.Forms.Form


    Private Sub WELVATO_Perf_Hist_Cnfg_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim ServiceObject As ManagementObject
        Dim PerfCMD As New SqlClient.SqlCommand
        Dim ChartColorGeneration As C1.Win.C1Chart.ColorGeneration
        Dim ChartColorSet As C1.Win.C1Chart3D.ColorSetEnum
        Dim CgT As Control

        ' Cleared at the start of every load, so values from an earlier showing of the form do not
        ' carry over.
        blnCkServer = False
        blnC1ChartQry_Loaded = False
        ServiceAccountChanged = False
        ' The loop keeps csname from the last instance returned, which is the name of the computer
        ' running the form.
        objOS = New ManagementObjectSearcher("SELECT * FROM Win32_OperatingSystem")
        For Each objMgmt In objOS.Get()
            ThisMachine = objMgmt("csname").ToString()
        Next

        ' All three start False; this handler sets only bln_Cbo_Counter_Ready back to True, after
        ' the counters are loaded.
        bln_Cbo_Counter_Ready = False
        bln_cbo_Objects_Done = False
        bln_cbo_instances_done = False

        PerfCN = New SqlClient.SqlConnection
        ' Integrated Security runs the reads under the Windows account of whoever runs the form.
        ' Connect Timeout is in seconds, so Open waits up to 10 seconds for an unreachable server.
        PerfCN.ConnectionString = "Data Source=" & strWELVATOServer & ";Initial Catalog=WELVATO;Integrated Security = SSPI;Connect Timeout = 10"
        ' There is no error handling here, so an unreachable server or failed login makes Open
        ' throw out of Load.
        PerfCN.Open()

        PerfCMD.Connection = PerfCN

        ' ExecuteScalar returns the first column of the first row, so each read assumes the table
        ' holds one configuration row. An empty table gives Nothing, which becomes an empty Text
        ' or False for Checked; a NULL column value gives DBNull, which cannot be converted to
        ' Boolean.
        PerfCMD.CommandText = "select timer_interval from WELVATO_Perfmon_configuration"
        ' Set while the settings are written into the controls, so handlers that check it can
        ' ignore these assignments as changes.
        disable_cnfg_events = True
        Me.CboTimerInterval.Text = PerfCMD.ExecuteScalar()
        PerfCMD.CommandText = "select service_enabled from WELVATO_Perfmon_configuration"
        Me.ChkServiceEnabled.Checked = PerfCMD.ExecuteScalar()
        PerfCMD.CommandText = "select query_data_collection_enabled from WELVATO_Perfmon_configuration"
        Me.ChkQueryCollection.Checked = PerfCMD.ExecuteScalar()
        PerfCMD.CommandText = "select query_data_retention from WELVATO_Perfmon_configuration"
        TxtQueryRetention.Text = PerfCMD.ExecuteScalar()
        PerfCMD.CommandText = "select Performance_history_retention from WELVATO_Perfmon_configuration"
        TextPerformanceHistoryRetention.Text = PerfCMD.ExecuteScalar()

        ' Cleared before the service checks, so any control changes after this point count as
        ' ordinary events.
        disable_cnfg_events = False
        ' "." means the local machine, so the status shown is for the collector on this computer,
        ' not on strWELVATOServer.
        controller.MachineName = "."
        controller.ServiceName = "WELVATO History Collector"
        ' Any state other than Running, such as StartPending or Paused, is shown as stopped.
        ' Reading Status throws if no service with this name is installed locally.
        If controller.Status = ServiceControllerStatus.Running Then
            LblServiceStatus.Text = "Service is Running"
            CmdStartService.Text = "Stop Service"

        Else
            LblServiceStatus.Text = "Service is Stopped"
            CmdStartService.Text = "Start Service"
        End If

        ServiceObject = New ManagementObject("Win32_Service.Name='WELVATO History Collector'")
        'txtServiceAccount
        TxtServiceAccount.Text = ServiceObject.Properties.Item("StartName").Value.ToString
        ' Cleared again once the account is shown, so only an edit is sent by Save Changes.
        ServiceAccountChanged = False


        ' Reads the same column as the earlier query. Because disable_cnfg_events is already
        ' False, CheckedChanged fires only if the value differs from the one set before.
        PerfCMD.CommandText = "select query_data_collection_enabled from WELVATO_Perfmon_Configuration"
        ChkQueryCollection.Checked = PerfCMD.ExecuteScalar()

        ' A new DataSet is created on each load, before the loaders below run.
        DS = New DataSet

        LoadDropDowns()

        Load_Servers()
        Load_SQLServers()




        Load_Server_Counters()
        ' Set only after Load_Server_Counters returns, so code that tests it sees a filled counter
        ' list.
        bln_Cbo_Counter_Ready = True

        ' The default skin keeps the designer colors, so all recoloring below is skipped.
        If strSkin = "Default" Then Exit Sub
        ChartColorSet = CType(Pcolorset, C1.Win.C1Chart3D.ColorSetEnum)
        ' The chart color settings are converted once here and applied to both 2D charts at the
        ' end.
        ChartColorGeneration = CType(PcolorGeneration, C1.Win.C1Chart.ColorGeneration)

        Me.BackColor = BGSkin
        Me.ForeColor = FGSkin

        ' Only direct children of the form are visited. Types are compared for equality, so a
        ' subclass of a listed control is left alone. Children inside a group box or panel placed
        ' directly on the form keep their colors.
        For Each bControl As Control In Me.Controls

            Dim T As Type = bControl.GetType

            If T = GetType(TextBox) Then
                bControl.BackColor = BGSkin
                bControl.ForeColor = FGSkin
            End If

            If T = GetType(Button) Then
                bControl.BackColor = BGSkin
                bControl.ForeColor = FGSkin
            End If
            If T = GetType(ListBox) Then
                bControl.BackColor = BGSkin
                bControl.ForeColor = FGSkin
            End If
            If T = GetType(ComboBox) Then
                bControl.BackColor = BGSkin
                bControl.ForeColor = FGSkin
            End If

            If T = GetType(RadioButton) Then
                bControl.BackColor = BGSkin
                bControl.ForeColor = FGSkin
            End If

            If T = GetType(GroupBox) Then
                bControl.BackColor = BGSkin
                bControl.ForeColor = FGSkin
            End If
            If T = GetType(CheckBox) Then
                bControl.BackColor = BGSkin
                bControl.ForeColor = FGSkin
            End If
            If T = GetType(Panel) Then
                bControl.BackColor = BGSkin
                bControl.ForeColor = FGSkin
            End If
            If T = GetType(RichTextBox) Then
                bControl.BackColor = BGSkin
                bControl.ForeColor = FGSkin
            End If
            If T = GetType(MenuStrip) Then
                bControl.BackColor = BGSkin
                bControl.ForeColor = FGSkin
            End If
            If T = GetType(Label) Then
                bControl.BackColor = BGSkin
                bControl.ForeColor = FGSkin
            End If
            If T = GetType(ToolStrip) Then
                bControl.BackColor = BGSkin
                bControl.ForeColor = FGSkin
            End If
            If T = GetType(DateTimePicker) Then
                bControl.BackColor = BGSkin
                bControl.ForeColor = FGSkin
            End If
            ' The TabControl itself is not recolored. Each TabPage and its direct children are,
            ' and group boxes on a page go one level deeper.
            If T = GetType(TabControl) Then
                For Each Ctab As Control In bControl.Controls
                    Dim S As Type = Ctab.GetType
                    If S = GetType(TabPage) Then
                        For Each cT As Control In Ctab.Controls
                            Dim U As Type = cT.GetType
                            If U = GetType(TextBox) Then
                                cT.BackColor = BGSkin
                                cT.ForeColor = FGSkin
                            End If

                            If U = GetType(Button) Then
                                cT.BackColor = BGSkin
                                cT.ForeColor = FGSkin
                            End If
                            If U = GetType(ListBox) Then
                                cT.BackColor = BGSkin
                                cT.ForeColor = FGSkin
                            End If
                            If U = GetType(ComboBox) Then
                                cT.BackColor = BGSkin
                                cT.ForeColor = FGSkin
                            End If

                            If U = GetType(RadioButton) Then
                                cT.BackColor = BGSkin
                                cT.ForeColor = FGSkin
                            End If

                            If U = GetType(CheckBox) Then
                                cT.BackColor = BGSkin
                                cT.ForeColor = FGSkin
                            End If
                            If U = GetType(Label) Then
                                cT.BackColor = BGSkin
                                cT.ForeColor = FGSkin
                            End If
                            If U = GetType(RichTextBox) Then
                                cT.BackColor = BGSkin
                                cT.ForeColor = FGSkin
                            End If

                            If U = GetType(BindingNavigator) Then
                                cT.BackColor = BGSkin
                                cT.ForeColor = FGSkin
                            End If
                            If U = GetType(GroupBox) Then
                                ' CgT is the variable declared at the top of the method and is
                                ' reused on each iteration. A group box nested in this group box
                                ' is recolored, but its own children are not.
                                For Each CgT In cT.Controls
                                    Dim bgt As Type = CgT.GetType
                                    If bgt = GetType(TextBox) Then
                                        CgT.BackColor = BGSkin
                                        CgT.ForeColor = FGSkin
                                    End If

                                    If bgt = GetType(Button) Then
                                        CgT.BackColor = BGSkin
                                        CgT.ForeColor = FGSkin
                                    End If
                                    If bgt = GetType(ListBox) Then
                                        CgT.BackColor = BGSkin
                                        CgT.ForeColor = FGSkin
                                    End If
                                    If bgt = GetType(ComboBox) Then
                                        CgT.BackColor = BGSkin
                                        CgT.ForeColor = FGSkin
                                    End If

                                    If bgt = GetType(RadioButton) Then
                                        CgT.BackColor = BGSkin
                                        CgT.ForeColor = FGSkin
                                    End If

                                    If bgt = GetType(CheckBox) Then
                                        CgT.BackColor = BGSkin
                                        CgT.ForeColor = FGSkin
                                    End If
                                    If bgt = GetType(Label) Then
                                        CgT.BackColor = BGSkin
                                        CgT.ForeColor = FGSkin
                                    End If
                                    If bgt = GetType(DateTimePicker) Then
                                        CgT.BackColor = BGSkin
                                        CgT.ForeColor = FGSkin
                                    End If
                                    If bgt = GetType(GroupBox) Then
                                        CgT.BackColor = BGSkin
                                        CgT.ForeColor = FGSkin
                                    End If
                                Next
                                ' The group box is colored after its children, so its own colors
                                ' are set last.
                                cT.BackColor = BGSkin
                                cT.ForeColor = FGSkin
                            End If
                        Next

                        Ctab.BackColor = BGSkin
                        Ctab.ForeColor = FGSkin
                    End If


                Next
            End If

            ' Grids placed directly on the form get base colors here; the named grids below also
            ' get separate odd and even row styles.
            If T = GetType(C1.Win.C1TrueDBGrid.C1TrueDBGrid) Then
                bControl.BackColor = BGSkin
                bControl.ForeColor = FGSkin

            End If
            If T = GetType(C1.Win.C1Chart.C1Chart) Then
                bControl.BackColor = BGSkin
                bControl.ForeColor = FGSkin
            End If

            ' 3D charts use the odd-row colors rather than the main background, unlike the 2D
            ' charts above.
            If T = GetType(C1.Win.C1Chart3D.C1Chart3D) Then
                bControl.BackColor = OddRowBGSkin
                bControl.ForeColor = OddRowFGSkin
            End If

        Next

        ' Grids are colored by name, so grids on tab pages are covered even though the walk above
        ' does not check for grid types there. Odd and even row styles give alternating rows their
        ' own colors.
        GrdServers.BackColor = BGSkin
        GrdServers.ForeColor = FGSkin
        GrdServers.OddRowStyle.BackColor = OddRowBGSkin
        GrdServers.OddRowStyle.ForeColor = OddRowFGSkin
        GrdServers.EvenRowStyle.BackColor = EvenRowBGSkin
        GrdServers.EvenRowStyle.ForeColor = EvenRowFGSkin

        GrdSQLServer.BackColor = BGSkin
        GrdSQLServer.ForeColor = FGSkin
        GrdSQLServer.OddRowStyle.BackColor = OddRowBGSkin
        GrdSQLServer.OddRowStyle.ForeColor = OddRowFGSkin
        GrdSQLServer.EvenRowStyle.BackColor = EvenRowBGSkin
        GrdSQLServer.EvenRowStyle.ForeColor = EvenRowFGSkin

        GrdServerCounter2.BackColor = BGSkin
        GrdServerCounter2.ForeColor = FGSkin
        GrdServerCounter2.OddRowStyle.BackColor = OddRowBGSkin
        GrdServerCounter2.OddRowStyle.ForeColor = OddRowFGSkin
        GrdServerCounter2.EvenRowStyle.BackColor = EvenRowBGSkin
        GrdServerCounter2.EvenRowStyle.ForeColor = EvenRowFGSkin

        ' The odd-row and even-row background colors become the plot area's BackColor and
        ' BackColor2, and the even-row foreground sets its ForeColor.
        C1Chart1.BackColor = BGSkin
        C1Chart1.ForeColor = FGSkin
        C1Chart1.ColorGeneration = ChartColorGeneration
        C1Chart1.ChartArea.PlotArea.BackColor = OddRowBGSkin

        C1Chart1.ChartArea.PlotArea.BackColor2 = EvenRowBGSkin

        C1Chart1.ChartArea.PlotArea.ForeColor = EvenRowFGSkin

        ' Gets the same treatment as C1Chart1, so the query chart and performance chart match.
        C1ChartQry.BackColor = BGSkin

        C1ChartQry.ForeColor = FGSkin
        C1ChartQry.ColorGeneration = ChartColorGeneration
        C1ChartQry.ChartArea.PlotArea.BackColor = OddRowBGSkin

        C1ChartQry.ChartArea.PlotArea.BackColor2 = EvenRowBGSkin

        C1ChartQry.ChartArea.PlotArea.ForeColor = EvenRowFGSkin

    End Sub

End Class
