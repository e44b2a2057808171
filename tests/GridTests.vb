Imports System.Data
Imports System.Windows.Forms
Imports C1.Win.C1TrueDBGrid

Public Class GridTests
    <Fact>
    Public Sub ReplicationGridShowsItsCountsAndExportsThemCaretDelimited()
        Dim counts As New DataTable("AllCounts")
        For Each c As String In {"Article", "Local Count", "Dest. Count", "Difference", "Error"}
            counts.Columns.Add(c)
        Next
        counts.Rows.Add("Orders", 1000, 990, 10, "Counts do not match")
        counts.Rows.Add("Items", 5, 5, 0, "")
        Dim dir As String = Path.Combine(Path.GetTempPath(), "welvato-grid-test")
        Directory.CreateDirectory(dir)
        Dim saved As String = Environment.CurrentDirectory, file As String
        Using frm As New PRIVENO.WELVATOReplication
            Dim grid As C1TrueDBGrid = frm.Controls.Find("GrdReplication", True)(0)
            grid.DataSource = counts
            Assert.Equal(2, grid.Controls.OfType(Of DataGridView)().Single().Rows.Count)
            Try
                Environment.CurrentDirectory = dir
                file = Environment.CurrentDirectory & "\WELVATO_Temp.txt"
                grid.ContextMenuStrip.Items("ExportToExcelToolStripMenuItem").PerformClick()
            Finally
                Environment.CurrentDirectory = saved
            End Try
        End Using
        Assert.Equal({"Article^Local Count^Dest. Count^Difference^Error", "Orders^1000^990^10^Counts do not match", "Items^5^5^0^"},
                     IO.File.ReadAllLines(file))
    End Sub

    <Fact>
    Public Sub TheArticleScanReachesTheSubscriberItsEntryNamesWithNoServerPicked()
        Dim server As String = StandIn()
        Dim ini As String = WriteIni(Path.GetTempFileName(), server, 25, "SUB")
        IO.File.WriteAllText(ini, IO.File.ReadAllText(ini).Replace("Connection=" & vbLf, "Connection=Data Source=" & server & ";Initial Catalog=WELVATO;User ID=sa;Password=x" & vbLf))
        SetGlobals("CurrentDBInstance", server, "CurrentConnection", "", "CurrentTimeOut", "5", "strSkin", "Default", "g_strINIFilePath", ini, "CurrentArticles", "WELVATO_Configuration,WELVATO,SUB,100")
        Using frm As New PRIVENO.WELVATOReplication
            frm.Show()
            ' The stand-in keeps no # tables, so the grid stays empty; a failed count shows its error box.
            Assert.Empty(WithDialogs("MessageBoxForm", Sub() CType(frm.Controls.Find("CmdScanForError", True)(0), Button).PerformClick()))
        End Using
    End Sub

    <Fact>
    Public Sub ServerFinderListsADefaultInstanceByHostAndANamedOneAsHostBackslashInstance()
        Dim found As New DataTable
        found.Columns.Add("ServerName")
        found.Columns.Add("InstanceName")
        found.Rows.Add("SRV01", DBNull.Value)
        found.Rows.Add("SRV02", "SQLEXPRESS")
        Using frm As New PRIVENO.WELVATO_SQL_Server_Finder
            frm.DisplayData(found)
            ' A second scan shows its rows in the same columns.
            frm.DisplayData(found)
            Dim grid As C1TrueDBGrid = frm.Controls.Find("GrdServers", True)(0)
            Assert.Equal(1, grid.Columns.Count)
            Assert.Equal(2, grid.RowCount)
            Assert.Equal("SRV01", grid.Columns(0).CellText(0))
            Assert.Equal("SRV02\SQLEXPRESS", grid.Columns("Instance").CellText(1))
        End Using
    End Sub
End Class
