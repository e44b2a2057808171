Imports System.Windows.Forms

Public Class JobFailTests
    <Fact>
    Public Sub FilterEditorShowsTheFilterItIsOpenedFor()
        SetGlobals("Current_Job_Filter_Instance", "SQLA")
        SetGlobals("Current_Job_Filter_name", "Nightly backup")
        Using f As New PRIVENO.WELVATO_Job_Filter_Editor
            f.Show()
            Assert.Equal("SQLA", CType(GetField(f, "TxtInstance"), TextBox).Text)
            Assert.Equal("Nightly backup", CType(GetField(f, "TxtJobName"), TextBox).Text)
            ' The row's flags are read through OleDb, which Mono does not have: the editor says so.
            Assert.Equal("Problem loading the filter Error: OleDb is not implemented.", CType(GetField(f, "LblMessage"), Label).Text)
        End Using
    End Sub

    <Fact>
    Public Sub FilterEditorWillNotSaveAFilterWithoutAJobName()
        SetGlobals("Current_Job_Filter_Instance", "SQLA")
        SetGlobals("Current_Job_Filter_name", "")
        Using f As New PRIVENO.WELVATO_Job_Filter_Editor
            f.Show()
            CType(GetField(f, "CmdSave"), Button).PerformClick()
            Assert.Equal("Enter the instance and the job name of the filter.", CType(GetField(f, "LblMessage"), Label).Text)
        End Using
    End Sub

    <Fact>
    Public Sub EmailEditShowsTheHeldRowForUpdtAndAnEmptyOneForNew()
        SetGlobals("Hold_UpdtSave_Flag", "UPDT")
        SetGlobals("Hold_Server", "SQLA")
        SetGlobals("Hold_Database", "Sales")
        SetGlobals("Hold_Enabled", True)
        SetGlobals("Hold_Email", "dba@example.com")
        SetGlobals("Hold_PosConfirmation", True)
        For Each flag As String In {"UPDT", "NEW"}
            SetGlobals("Hold_UpdtSave_Flag", flag)
            Using f As New PRIVENO.WelvatoJobFailEmailEdit
                f.Show()
                Dim shown = {"TxtServer", "TxtDatabase", "TxtEmail"}.Select(Function(n) CType(GetField(f, n), TextBox).Text).ToList()
                shown.Add(CType(GetField(f, "ChkEnabled"), CheckBox).Checked & "," & CType(GetField(f, "ChkPosConfirmation"), CheckBox).Checked)
                Assert.Equal(If(flag = "UPDT", {"SQLA", "Sales", "dba@example.com", "True,True"}, {"", "", "", "False,False"}), shown)
            End Using
        Next
    End Sub

    <Fact>
    Public Sub EmailConfigurationOpensFromTheToolsMenu()
        ' Its Load reads the grid through OleDb, which Mono does not have; the window opens empty and
        ' is closed here once it is up.
        Dim failed As Exception = Nothing, opened As String = ""
        Dim h As New Threading.ThreadExceptionEventHandler(Sub(s, e) failed = e.Exception)
        Dim closer As New Timer With {.Interval = 200}
        AddHandler closer.Tick, Sub()
                                    For Each f As Form In Application.OpenForms.OfType(Of PRIVENO.WelvatoJobFailCfgEmail).ToList()
                                        opened = f.Text
                                        f.Close()
                                    Next
                                End Sub
        AddHandler Application.ThreadException, h
        closer.Start()
        Using main As New PRIVENO.WelvatoJobFailMain
            Dim tools As ToolStripMenuItem = GetField(main, "ToolsToolStripMenuItem")
            ' After the dialog the main window reloads its grid, whose lists this test never filled.
            Assert.Throws(Of ArgumentOutOfRangeException)(Sub() tools.DropDownItems("MnuConfigureEmail").PerformClick())
        End Using
        closer.Dispose()
        RemoveHandler Application.ThreadException, h
        Assert.Equal("Email Configuration", opened)
        Assert.Contains("WelvatoJobFailCfgEmail.LoadGrid", failed.StackTrace)
    End Sub
End Class
