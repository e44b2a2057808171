' Lists SQL Server hosts and instances in a grid for the user to pick from. The quick scan asks
' SqlDataSourceEnumerator for the instances it finds and shows them as "server\instance" rows. The
' full scan asks Active Directory for computer objects and adds each one that runs a service whose
' name starts with MSSQL. Both scans poll blnCancel between rows, with DoEvents letting the Cancel
' button run, and blnScanning stops a second scan from starting while the full scan loops. setgrid
' must run before rows are added. On load the skin colours are applied to controls up to three
' container levels deep.
#Region "Imports"
Imports System.Data.Sql 'used in the finder
Imports System.DirectoryServices 'used in deep scan
Imports System.ServiceProcess 'used in deep scan to tell if /what version of sql server is running.
#End Region
Public Class WELVATO_SQL_Server_Finder
    ''' <summary>
    ''' Set only by the Cancel button and cleared at the start of each scan, so a cancel from an
    ''' earlier run cannot stop a new one.
    ''' </summary>
    Dim blnCancel As Boolean
    ' True while the full scan loop runs, so its DoEvents calls cannot start another scan.
    Dim blnScanning As Boolean
    Private Sub CmdScanForServers_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdScanForServers.Click
        ' The full scan pumps messages with DoEvents, so without this check a click during it
        ' would clear and refill the grid in the middle of that loop.
        If blnScanning Then Exit Sub
        blnCancel = False
        LblMessage.Text = "Searching for servers. Please stand by."
        ' Empties the grid and repaints the form so the waiting message shows before the
        ' enumeration call blocks the form.
        GrdServers.Delete(0, GrdServers.RowCount)
        Me.Refresh()
        Cursor.Current = Cursors.WaitCursor
        Dim instance As SqlDataSourceEnumerator = SqlDataSourceEnumerator.Instance
        ' Blocks until enumeration ends. Column 0 is the server name and column 1 is the instance
        ' name.
        Dim table As DataTable = instance.GetDataSources()
        DisplayData(table)
        ' A cancel during DisplayData has already set its own message, which this leaves in place.
        If Not blnCancel Then LblMessage.Text = "Scan complete. If WELVATO found any servers they will be listed" & _
        vbCrLf & "in the grid."
        Cursor.Current = Cursors.Default
    End Sub
    ''' <summary>
    ''' Rebuilds the grid as a single string column named Instance, which AddRow then fills one
    ''' value per row.
    ''' </summary>
    Sub setgrid()
        GrdServers.Columns.Clear()
        GrdServers.Columns.Add(New C1.Win.C1TrueDBGrid.C1DataColumn("Instance", GetType(String)))
        GrdServers.SetDataBinding()
    End Sub
    Sub DisplayData(ByVal table As DataTable)
        'fill the grid with the active sql servers
        Dim st As String
        Try
            setgrid()
            ' Rows shown before a cancel or an error stay in the grid.
            For Each row As DataRow In table.Rows
                System.Windows.Forms.Application.DoEvents()
                If blnCancel Then LblMessage.Text = "Process Cancelled" : Exit For
                ' A default instance has a null instance name and shows as the server alone.
                ' Server "DB01" with instance "SALES" gives "DB01\SALES".
                If IsDBNull(row(1)) Then
                    st = CStr(row(0))
                Else
                    st = row(0) + "\" + row(1)
                End If
                GrdServers.AddRow(st)
            Next
        Catch ex As Exception
            ' Catches failures in grid setup and in reading rows, so the calling handler still
            ' resets the cursor.
            MsgBox("Unable to load the grid. Please use the configuration " & vbCrLf & _
              "Menu to complete your setup. ERROR:" & ex.Message, , "ERROR")
        End Try
    End Sub
    Private Sub CmdFullScanForServers_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdFullScanForServers.Click
        If blnScanning Then Exit Sub
        ' Cleared in the Finally below, which also runs on the Exit Sub paths inside the Try.
        blnScanning = True
        blnCancel = False
        GrdServers.Delete(0, GrdServers.RowCount)
        setgrid()
        Dim de As DirectoryEntry
        Dim compname As String, SuccessString As String = "computer"
        Dim ds As DirectorySearcher
        Dim sr As SearchResult
        Dim x As ServiceController()
        Dim y As ServiceController
        LblMessage.Text = "Searching for servers. Please stand by."
        Me.Refresh()
        Cursor.Current = Cursors.WaitCursor
        Try
            ' A DirectoryEntry with no path binds to the current domain, so the search covers that
            ' domain's directory.
            de = New DirectoryEntry()
            ds = New DirectorySearcher()
            ds.SearchRoot = de
            If ChkAllComputers.Checked = True Then
                ds.Filter = "ObjectCategory=computer"
            Else                 'this limits the search to only check servers receeded from the active directory rather than "business users";
                ' Keeps only computers whose operatingSystem attribute contains "server" anywhere
                ' in it. Workstation entries and computers with no such attribute are left out.
                ds.Filter = "(&(ObjectCategory=computer)((operatingSystem=*server*)))"
            End If                         ' End of servers only code.                       
            Using ds
            ' Both Using blocks dispose the searcher and its results, including when a cancel
            ' leaves the loop early.
            Using results As SearchResultCollection = ds.FindAll()
            For Each sr In results
                System.Windows.Forms.Application.DoEvents()
                If blnCancel Then LblMessage.Text = "Process Cancelled" : Exit Sub
                With sr
                    ' The entry name is the relative name, such as "CN=HOST01". Removing "CN="
                    ' leaves "HOST01", the machine name that GetServices expects.
                    compname = .GetDirectoryEntry.Name
                End With
                compname = compname.Replace("CN=", "")
                LblMessage.Text = "searching for servers. Please stand by." & vbCrLf & _
                "Scanning Computer: " & compname
                ' Errors for one computer, such as it being offline or access being refused, are
                ' swallowed here, so the scan goes on and that computer is not listed.
                Try                               'getting services from each computer
                    x = System.ServiceProcess.ServiceController.GetServices(compname)
                    For Each y In x
                        ' Matches "MSSQLSERVER" for a default instance and "MSSQL$NAME" for a
                        ' named one. Exit For keeps a computer with several instances to a single
                        ' row.
                        If y.ServiceName.StartsWith("MSSQL") Then
                            SuccessString = compname
                            GrdServers.AddRow(SuccessString)
                            Exit For
                        End If
                    Next
                Catch ex As Exception
                End Try
            Next
            End Using
            End Using
        Catch ex As Exception
            ' Reached when the directory search itself fails, for example when no domain can be
            ' contacted. Exit Sub skips the completion message.
            MsgBox("There was a problem, possibly with identifying" & vbCrLf & _
                "your network. Try the quick scan as an alternative. " & vbCrLf & _
                "ERROR:" & ex.Message, , "ERROR")
            Exit Sub
        Finally
            blnScanning = False
        End Try
        LblMessage.Text = "Scan complete. If WELVATO found any servers they will be" & vbCrLf & _
            "listed in the grid. "
        Cursor.Current = Cursors.Default
        Exit Sub
    End Sub

    ''' <summary>
    ''' Only sets the flag. A scan stops at its next check, which comes once per row, so a cancel
    ''' cannot interrupt GetDataSources.
    ''' </summary>
    Private Sub CmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdCancel.Click
        blnCancel = True
    End Sub

    ''' <summary>
    ''' Applies the skin unless strSkin is "Default". Types are matched exactly with "Is GetType",
    ''' so subclasses of the listed controls keep their designer colours.
    ''' </summary>
    Private Sub WELVATO_SQL_Server_Finder_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Declared here because the group-box loop below uses it as its For Each variable without
        ' "As".
        Dim ctx3 As Control = Nothing
        'theme
        If strSkin <> "Default" Then
            Me.BackColor = BGSkin
            Me.ForeColor = FGSkin
            For Each ctl As Control In Me.Controls
                Dim tp = ctl.GetType 'find out the type of control
                If tp Is GetType(TextBox) Then ctl.BackColor = BGSkin : ctl.ForeColor = FGSkin
                If tp Is GetType(Button) Then ctl.BackColor = BGSkin : ctl.ForeColor = FGSkin
                If tp Is GetType(ListBox) Then ctl.BackColor = BGSkin : ctl.ForeColor = FGSkin
                If tp Is GetType(ComboBox) Then ctl.BackColor = BGSkin : ctl.ForeColor = FGSkin
                If tp Is GetType(RadioButton) Then ctl.BackColor = BGSkin : ctl.ForeColor = FGSkin
                If tp Is GetType(GroupBox) Then ctl.BackColor = BGSkin : ctl.ForeColor = FGSkin
                If tp Is GetType(CheckBox) Then ctl.BackColor = BGSkin : ctl.ForeColor = FGSkin
                If tp Is GetType(Panel) Then ctl.BackColor = BGSkin : ctl.ForeColor = FGSkin
                If tp Is GetType(RichTextBox) Then ctl.BackColor = BGSkin : ctl.ForeColor = FGSkin
                If tp Is GetType(MenuStrip) Then ctl.BackColor = BGSkin : ctl.ForeColor = FGSkin
                If tp Is GetType(Label) Then ctl.BackColor = BGSkin : ctl.ForeColor = FGSkin
                If tp Is GetType(ToolStrip) Then ctl.BackColor = BGSkin : ctl.ForeColor = FGSkin
                If tp Is GetType(DateTimePicker) Then ctl.BackColor = BGSkin : ctl.ForeColor = FGSkin
                ' Only tab pages inside a TabControl are searched, and inside those only group
                ' boxes. Children of a group box placed directly on the form get no colours.
                If tp Is GetType(TabControl) Then
                    For Each ctx As Control In ctl.Controls
                        Dim tpx = ctx.GetType 'if found find out if the control is nested with another container
                        If tpx Is GetType(TabPage) Then
                            For Each ctx2 As Control In ctx.Controls
                                Dim tpx2 = ctx2.GetType
                                'NOW go through each container recursively until all controls for the container are set
                                If tpx2 Is GetType(TextBox) Then ctx2.BackColor = BGSkin : ctx2.ForeColor = FGSkin
                                If tpx2 Is GetType(Button) Then ctx2.BackColor = BGSkin : ctx2.ForeColor = FGSkin
                                If tpx2 Is GetType(ListBox) Then ctx2.BackColor = BGSkin : ctx2.ForeColor = FGSkin
                                If tpx2 Is GetType(ComboBox) Then ctx2.BackColor = BGSkin : ctx2.ForeColor = FGSkin
                                If tpx2 Is GetType(RadioButton) Then ctx2.BackColor = BGSkin : ctx2.ForeColor = FGSkin
                                If tpx2 Is GetType(CheckBox) Then ctx2.BackColor = BGSkin : ctx2.ForeColor = FGSkin
                                If tpx2 Is GetType(Label) Then ctx2.BackColor = BGSkin : ctx2.ForeColor = FGSkin
                                If tpx2 Is GetType(RichTextBox) Then ctx2.BackColor = BGSkin : ctx2.ForeColor = FGSkin
                                If tpx2 Is GetType(BindingNavigator) Then ctx2.BackColor = BGSkin : ctx2.ForeColor = FGSkin
                                If tpx2 Is GetType(GroupBox) Then
                                    For Each ctx3 In ctx2.Controls
                                        Dim tpx3 = ctx3.GetType
                                        'NOW go through each container recursively until all controls for the container are set
                                        If tpx3 Is GetType(TextBox) Then ctx3.BackColor = BGSkin : ctx3.ForeColor = FGSkin
                                        If tpx3 Is GetType(Button) Then ctx3.BackColor = BGSkin : ctx3.ForeColor = FGSkin
                                        If tpx3 Is GetType(ListBox) Then ctx3.BackColor = BGSkin : ctx3.ForeColor = FGSkin
                                        If tpx3 Is GetType(ComboBox) Then ctx3.BackColor = BGSkin : ctx3.ForeColor = FGSkin
                                        If tpx3 Is GetType(RadioButton) Then ctx3.BackColor = BGSkin : ctx3.ForeColor = FGSkin
                                        If tpx3 Is GetType(CheckBox) Then ctx3.BackColor = BGSkin : ctx3.ForeColor = FGSkin
                                        If tpx3 Is GetType(Label) Then ctx3.BackColor = BGSkin : ctx3.ForeColor = FGSkin
                                        If tpx3 Is GetType(DateTimePicker) Then ctx3.BackColor = BGSkin : ctx3.ForeColor = FGSkin
                                        If tpx3 Is GetType(GroupBox) Then ctx3.BackColor = BGSkin : ctx3.ForeColor = FGSkin
                                    Next
                                    ' A group box on a tab page takes the odd-row colours after
                                    ' its children get the main ones, so it stands out from its
                                    ' contents.
                                    ctx2.BackColor = OddRowBGSkin : ctx2.ForeColor = OddRowFGSkin
                                End If
                            Next     'NEXT control
                            ctx.BackColor = OddRowBGSkin : ctx.ForeColor = OddRowFGSkin
                        End If
                    Next     'NEXT control
                End If
                ' Sets the grid's odd and even row styles as well as its base colours. These go on
                ' GrdServers whichever grid matched.
                If tp Is GetType(C1.Win.C1TrueDBGrid.C1TrueDBGrid) Then ctl.BackColor = ModLocal.BGSkin : ctl.ForeColor = ModLocal.FGSkin : _
                GrdServers.OddRowStyle.BackColor = ModLocal.OddRowBGSkin : GrdServers.OddRowStyle.ForeColor = ModLocal.OddRowFGSkin : _
                GrdServers.EvenRowStyle.BackColor = ModLocal.EvenRowBGSkin : GrdServers.EvenRowStyle.ForeColor = ModLocal.EvenRowFGSkin
                If tp Is GetType(C1.Win.C1Chart.C1Chart) Then ctl.BackColor = ModLocal.BGSkin : ctl.ForeColor = ModLocal.FGSkin
                ' The 3D chart takes the odd-row colours, unlike the 2D chart above.
                If tp Is GetType(C1.Win.C1Chart3D.C1Chart3D) Then ctl.BackColor = ModLocal.OddRowBGSkin : ctl.ForeColor = ModLocal.OddRowFGSkin
            Next 'NEXT control
        End If
    End Sub
End Class
