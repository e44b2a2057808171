''' <summary>
''' Shows, in one grid, the Windows event log entries written by one of three WELVATO sources,
''' chosen by which button is pressed. It also recolours the form when a skin other than "Default"
''' is selected. Each button handler reads every entry in EventLog1 and keeps only those whose
''' Source matches its fixed string. It copies them into a new four-column string DataTable and
''' binds that table to GrdLogs, replacing whatever was shown before. The form-level flag
''' blngridloaded stays False until a table has been bound. Only then does the row-change handler
''' copy the selected row's Message into TextBox1.
''' </summary>
Public Class WELVATO_Event_Log
    ''' <summary>
    ''' Gates GrdLogs_RowColChange so it reads the "Message" column only after a handler has bound a
    ''' table that has one. Once set to True it is never cleared while the form is open.
    ''' </summary>
    Dim blngridloaded As Boolean
    Private Sub WELVATO_Event_Log_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Resets the gate on every load, so row changes raised while the grid is still empty are
        ' ignored.
        blngridloaded = False
        ' The skin values strSkin, BGSkin, FGSkin and the odd/even row colours are only read here,
        ' never set. With the "Default" skin the designer colours are kept.
        If strSkin <> "Default" Then
            Dim skinColorSet As C1.Win.C1Chart3D.ColorSetEnum = CType(Pcolorset, C1.Win.C1Chart3D.ColorSetEnum)
            Dim skinColorGeneration As C1.Win.C1Chart.ColorGeneration = CType(PcolorGeneration, C1.Win.C1Chart.ColorGeneration)
            Me.BackColor = BGSkin
            Me.ForeColor = FGSkin

            Dim romControl As Control
            Dim theControlType As Type
            ' Walks only the form's direct children; controls nested inside a GroupBox or Panel
            ' keep their own colours.
            For Each romControl In Me.Controls
                theControlType = romControl.GetType()

                ' The Is comparison on GetType matches the exact type only, so a control whose
                ' class derives from one of these is not recoloured.
                If theControlType Is GetType(TextBox) Then
                    romControl.BackColor = BGSkin
                    romControl.ForeColor = FGSkin
                End If
                If theControlType Is GetType(Button) Then
                    romControl.BackColor = BGSkin
                    romControl.ForeColor = FGSkin
                End If
                If theControlType Is GetType(ListBox) Then
                    romControl.BackColor = BGSkin
                    romControl.ForeColor = FGSkin
                End If
                If theControlType Is GetType(ComboBox) Then
                    romControl.BackColor = BGSkin
                    romControl.ForeColor = FGSkin
                End If
                If theControlType Is GetType(RadioButton) Then
                    romControl.BackColor = BGSkin
                    romControl.ForeColor = FGSkin
                End If
                If theControlType Is GetType(GroupBox) Then
                    romControl.BackColor = BGSkin
                    romControl.ForeColor = FGSkin
                End If
                If theControlType Is GetType(CheckBox) Then
                    romControl.BackColor = BGSkin
                    romControl.ForeColor = FGSkin
                End If
                If theControlType Is GetType(Panel) Then
                    romControl.BackColor = BGSkin
                    romControl.ForeColor = FGSkin
                End If
                If theControlType Is GetType(RichTextBox) Then
                    romControl.BackColor = BGSkin
                    romControl.ForeColor = FGSkin
                End If
                If theControlType Is GetType(MenuStrip) Then
                    romControl.BackColor = BGSkin
                    romControl.ForeColor = FGSkin
                End If
                If theControlType Is GetType(Label) Then
                    romControl.BackColor = BGSkin
                    romControl.ForeColor = FGSkin
                End If
                If theControlType Is GetType(ToolStrip) Then
                    romControl.BackColor = BGSkin
                    romControl.ForeColor = FGSkin
                End If
                ' Besides the grid's own colours, the odd and even row styles of GrdLogs are set
                ' so that alternating rows follow the skin.
                If theControlType Is GetType(C1.Win.C1TrueDBGrid.C1TrueDBGrid) Then
                    romControl.BackColor = BGSkin
                    romControl.ForeColor = FGSkin
                    GrdLogs.OddRowStyle.BackColor = OddRowBGSkin
                    GrdLogs.OddRowStyle.ForeColor = OddRowFGSkin
                    GrdLogs.EvenRowStyle.BackColor = EvenRowBGSkin
                    GrdLogs.EvenRowStyle.ForeColor = EvenRowFGSkin
                End If
                If theControlType Is GetType(C1.Win.C1Chart.C1Chart) Then
                    romControl.BackColor = BGSkin
                    romControl.ForeColor = FGSkin
                End If
                ' The 3D chart takes the odd-row background rather than BGSkin.
                If theControlType Is GetType(C1.Win.C1Chart3D.C1Chart3D) Then
                    romControl.BackColor = OddRowBGSkin
                    romControl.ForeColor = FGSkin
                End If

            Next
        End If
    End Sub

    ''' <summary>
    ''' Lists entries whose Source is exactly "WELVATO". The other two handlers repeat the same
    ''' steps with a different source string.
    ''' </summary>
    Private Sub CmdShowWELVATOEvents_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdShowWELVATOEvents.Click

        Try
            Cursor.Current = Cursors.WaitCursor
            EventLog1.Source = "WELVATO"
            Dim dtb As New DataTable("Logs")

            ' Every column is text, so the timestamp sorts as the formatted string and Level holds
            ' the entry type as text.
            dtb.Columns.Add("Time Generated", Type.GetType("System.String"))
            dtb.Columns.Add("Source", Type.GetType("System.String"))
            dtb.Columns.Add("Level", Type.GetType("System.String"))
            dtb.Columns.Add("Message", Type.GetType("System.String"))

            ' If the log has no entries, the empty table is still bound below, which clears the
            ' grid.
            If EventLog1.Entries.Count > 0 Then
                Dim entry As System.Diagnostics.EventLogEntry
                For Each entry In EventLog1.Entries
                    If entry.Source = "WELVATO" Then
                        Dim dtr As DataRow = dtb.NewRow
                        ' Builds "yyyyMMdd HH:mm:ss" by prefixing "00" to each part and keeping
                        ' the last two characters. Month 3 gives "003", which becomes "03", and
                        ' minute 45 gives "0045", which becomes "45". Every part is fixed-width,
                        ' so with a four-digit year the text sorts in time order.
                        dtr("Time Generated") = entry.TimeGenerated.Year & Microsoft.VisualBasic.Right("00" & entry.TimeGenerated.Month, 2) & Microsoft.VisualBasic.Right("00" & entry.TimeGenerated.Day, 2) & " " & Microsoft.VisualBasic.Right("00" & entry.TimeGenerated.Hour, 2) & ":" & Microsoft.VisualBasic.Right("00" & entry.TimeGenerated.Minute, 2) & ":" & Microsoft.VisualBasic.Right("00" & entry.TimeGenerated.Second, 2)
                        dtr("Source") = entry.Source
                        dtr("Level") = entry.EntryType
                        dtr("Message") = entry.Message

                        dtb.Rows.Add(dtr)
                    End If

                Next

            End If

            ' Binding a fresh table discards the rows shown by any earlier button.
            GrdLogs.DataSource = dtb
            ' The Message display column only exists once the table is bound, so its width is set
            ' after the DataSource assignment.
            GrdLogs.Splits(0).DisplayColumns("Message").Width = 300
            ' Set only after binding succeeds; an exception earlier leaves the flag as it was.
            blngridloaded = True
            Cursor.Current = Cursors.Default
        Catch ex As Exception
            ' Any failure while reading the log or binding the grid ends up here. The user sees
            ' the exception text, and the previously bound table stays in the grid.
            MsgBox("WELVATO had a problem reading the Event Log, ERROR:" & ex.Message, MsgBoxStyle.OkOnly, "ERROR")
        End Try
    End Sub

    ''' <summary>
    ''' Same steps as the "WELVATO" handler, keeping only entries from "WELVATO History Collector".
    ''' It reads whatever log EventLog1 is already configured for.
    ''' </summary>
    Private Sub CmdShowWELVATOService_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdShowWELVATOService.Click
        Try
            Cursor.Current = Cursors.WaitCursor
            Dim dtb As New DataTable("Logs")
            dtb.Columns.Add("Time Generated", Type.GetType("System.String"))
            dtb.Columns.Add("Source", Type.GetType("System.String"))
            dtb.Columns.Add("Level", Type.GetType("System.String"))
            dtb.Columns.Add("Message", Type.GetType("System.String"))

            If EventLog1.Entries.Count > 0 Then
                Dim entry As System.Diagnostics.EventLogEntry
                For Each entry In EventLog1.Entries
                    ' The match is on the whole source string, so entries from the other two
                    ' sources are excluded.
                    If entry.Source = "WELVATO History Collector" Then
                        Dim dtr As DataRow = dtb.NewRow
                        dtr("Time Generated") = entry.TimeGenerated.Year & Microsoft.VisualBasic.Right("00" & entry.TimeGenerated.Month, 2) & Microsoft.VisualBasic.Right("00" & entry.TimeGenerated.Day, 2) & " " & Microsoft.VisualBasic.Right("00" & entry.TimeGenerated.Hour, 2) & ":" & Microsoft.VisualBasic.Right("00" & entry.TimeGenerated.Minute, 2) & ":" & Microsoft.VisualBasic.Right("00" & entry.TimeGenerated.Second, 2)
                        dtr("Source") = entry.Source
                        dtr("Level") = entry.EntryType
                        dtr("Message") = entry.Message

                        dtb.Rows.Add(dtr)
                    End If

                Next

            End If

            GrdLogs.DataSource = dtb
            GrdLogs.Splits(0).DisplayColumns("Message").Width = 300
            blngridloaded = True
            Cursor.Current = Cursors.Default
        Catch ex As Exception
            MsgBox("WELVATO had a problem reading the Event Log, ERROR:" & ex.Message, MsgBoxStyle.OkOnly, "ERROR")
        End Try
    End Sub

    ''' <summary>
    ''' Fires on every row or column move in GrdLogs. It shows the full message of the current row
    ''' in TextBox1, since the grid column is fixed at 300 pixels.
    ''' </summary>
    Private Sub GrdLogs_RowColChange(ByVal sender As Object, ByVal e As C1.Win.C1TrueDBGrid.RowColChangeEventArgs) Handles GrdLogs.RowColChange
        If blngridloaded Then
            ' Columns("Message").Value is the value in the grid's current row, so moving between
            ' cells of the same row shows the same text again.
            TextBox1.Text = CStr(GrdLogs.Columns("Message").Value)
        End If
    End Sub

    ''' <summary>
    ''' Same steps as the other two buttons, keeping only entries from "WELVATO Database Scanner".
    ''' </summary>
    Private Sub CmdShowDBScannerLog_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdShowDBScannerLog.Click
        Try
            Cursor.Current = Cursors.WaitCursor
            Dim dtb As New DataTable("Logs")
            dtb.Columns.Add("Time Generated", Type.GetType("System.String"))
            dtb.Columns.Add("Source", Type.GetType("System.String"))
            dtb.Columns.Add("Level", Type.GetType("System.String"))
            dtb.Columns.Add("Message", Type.GetType("System.String"))

            If EventLog1.Entries.Count > 0 Then
                Dim entry As System.Diagnostics.EventLogEntry
                For Each entry In EventLog1.Entries
                    If entry.Source = "WELVATO Database Scanner" Then
                        Dim dtr As DataRow = dtb.NewRow
                        dtr("Time Generated") = entry.TimeGenerated.Year & Microsoft.VisualBasic.Right("00" & entry.TimeGenerated.Month, 2) & Microsoft.VisualBasic.Right("00" & entry.TimeGenerated.Day, 2) & " " & Microsoft.VisualBasic.Right("00" & entry.TimeGenerated.Hour, 2) & ":" & Microsoft.VisualBasic.Right("00" & entry.TimeGenerated.Minute, 2) & ":" & Microsoft.VisualBasic.Right("00" & entry.TimeGenerated.Second, 2)
                        dtr("Source") = entry.Source
                        dtr("Level") = entry.EntryType
                        dtr("Message") = entry.Message

                        dtb.Rows.Add(dtr)
                    End If

                Next

            End If

            ' Replaces the grid's table and widens Message exactly as the other handlers do, so
            ' the grid looks the same whichever source was chosen.
            GrdLogs.DataSource = dtb
            GrdLogs.Splits(0).DisplayColumns("Message").Width = 300
            blngridloaded = True
            Cursor.Current = Cursors.Default
        Catch ex As Exception
            MsgBox("WELVATO had a problem reading the Event Log, ERROR:" & ex.Message, MsgBoxStyle.OkOnly, "ERROR")
        End Try
    End Sub
End Class
