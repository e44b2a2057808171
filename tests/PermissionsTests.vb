Imports System.Linq
Imports System.Windows.Forms
Imports PRIVENO

''' <summary>
''' The security audit window (WELVATOPermissions). Its database work goes through OleDb, whose
''' constructors throw NotImplementedException under Mono, so each job ends there. Under Mono a
''' handler's unhandled exception ends the application unless Application.ThreadException is
''' handled: the tests handle it and keep what comes in. Message boxes are closed as they open and
''' their texts kept. The WELVATO server and the destination server (CurrentDB) are the SQL Server
''' stand-in.
''' </summary>
Public Class PermissionsTests
    Implements IDisposable

    Private ReadOnly Unhandled As New List(Of Exception)
    Private ReadOnly Keep As Threading.ThreadExceptionEventHandler = Sub(s, e) Unhandled.Add(e.Exception)
    Private ReadOnly Boxes As New List(Of String)
    Private ReadOnly Dismisser As New Windows.Forms.Timer With {.Interval = 100}

    Public Sub New()
        AddHandler Application.ThreadException, Keep
        AddHandler Dismisser.Tick, Sub()
                                       For Each box As Form In Application.OpenForms.Cast(Of Form)().Where(Function(f) f.GetType().Name = "MessageBoxForm").ToList()
                                           Boxes.Add(CStr(GetField(box, "msgbox_text")))
                                           box.Close()
                                       Next
                                   End Sub
        Dismisser.Start()
        ModLocal("strWELVATOServer") = StandIn()
        ModLocal("CurrentDB") = StandIn()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Dismisser.Dispose()
        RemoveHandler Application.ThreadException, Keep
    End Sub

    ''' <summary>A global of ModLocal (a Friend module of PRIVENO).</summary>
    Friend Shared Property ModLocal(ByVal name As String) As Object
        Get
            Return GetType(WELVATOPermissions).Assembly.GetType("PRIVENO.ModLocal").GetField(name).GetValue(Nothing)
        End Get
        Set(ByVal value As Object)
            GetType(WELVATOPermissions).Assembly.GetType("PRIVENO.ModLocal").GetField(name).SetValue(Nothing, value)
        End Set
    End Property

    ''' <summary>
    ''' Once a form of type T is shown (its Load over; its modal loop runs this timer), runs act on it
    ''' and closes it; act's exception goes into the returned list.
    ''' </summary>
    Friend Shared Function WhenShown(Of T As Form)(ByVal act As Action(Of T)) As List(Of Exception)
        Dim errs As New List(Of Exception)
        Dim shown As Reflection.FieldInfo = GetType(Form).GetField("shown_raised", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic)
        Dim tm As New Windows.Forms.Timer With {.Interval = 200}
        AddHandler tm.Tick, Sub()
                                Dim f As T = Application.OpenForms.OfType(Of T)().FirstOrDefault()
                                If f Is Nothing OrElse Not CBool(shown.GetValue(f)) Then Return
                                tm.Stop()
                                Try
                                    act(f)
                                Catch ex As Exception
                                    errs.Add(ex)
                                End Try
                                f.Close()
                            End Sub
        tm.Start()
        Return errs
    End Function

    <Fact>
    Public Sub OpensFromSvrSetupFilledAndReportsItsOleDbConnection()
        Dim setup As New WelvatoSvrSetup
        Dim filters As Integer, reports As Integer, gridMenu As Object = Nothing, msg As String = Nothing
        Dim errs = WhenShown(Of WELVATOPermissions)(Sub(f)
                                                       msg = CType(GetField(f, "LblMsg"), Label).Text
                                                       filters = CType(GetField(f, "CboFilters"), ComboBox).Items.Count
                                                       reports = CType(GetField(f, "ReportsToolStripMenuItem"), ToolStripMenuItem).DropDownItems.Count
                                                       gridMenu = CType(GetField(f, "GrdPerm"), Control).ContextMenuStrip
                                                       Assert.Same(f, CType(GetField(f, "GrdPerm"), Control).Parent)
                                                   End Sub)
        CType(GetField(setup, "TxtWelvatoServer"), TextBox).Text = ModLocal("strWELVATOServer")
        CallPrivate(setup, "CmdSetupSecurity_Click", setup, EventArgs.Empty)
        Assert.Empty(errs)
        Assert.StartsWith("It is easier to add new records", msg)
        Assert.Equal(9, filters)
        Assert.Equal(6, reports)
        Assert.NotNull(gridMenu)
        Assert.Equal({"Unable to open a connection to WELVATO Error = OleDb is not implemented.", "Unable to load Server list box. Error = OleDb is not implemented."}, Boxes)
    End Sub

    <Fact>
    Public Sub NewRecordDialogSendsAnExclusionToOleDb()
        Using f As New WELVATOPermissions
            f.Show()
            CType(GetField(f, "CboServers"), ComboBox).Text = "127.0.0.1,14330"
            ' The filter list opens the table; its select ends at OleDb.
            Assert.Throws(Of NotImplementedException)(Sub() CType(GetField(f, "CboFilters"), ComboBox).SelectedItem = "DB User Exclusions")
            Assert.Equal("WELVATO_DatabaseUserExclusions", ModLocal("CurRecordName"))
            Dim saved As Exception = Nothing
            Dim errs = WhenShown(Of WELVATOPermAddRecVer2)(Sub(d)
                                                              CType(GetField(d, "ComboBox1"), ComboBox).Text = "127.0.0.1,14330"
                                                              CType(GetField(d, "ComboBox2"), ComboBox).Text = "master"
                                                              CType(GetField(d, "ComboBox3"), ComboBox).Text = "guest"
                                                              saved = Record.Exception(Sub() CType(GetField(d, "CmdSave"), Button).PerformClick())
                                                          End Sub)
            ' After the dialog the grid reloads, and that ends at OleDb too.
            Assert.Throws(Of NotImplementedException)(Sub() CType(GetField(f, "CmdAddNewRecord"), Button).PerformClick())
            Assert.Empty(errs)
            Assert.Contains("SaveRecord", Assert.IsType(Of NotImplementedException)(saved).StackTrace)
            f.Close()
        End Using
    End Sub

    <Fact>
    Public Sub AReportMakesTheGridReadOnlyThenEndsAtOleDb()
        Using f As New WELVATOPermissions
            f.Show()
            Assert.Throws(Of NotImplementedException)(Sub() CType(GetField(f, "AllServerAccessToolStripMenuItem"), ToolStripMenuItem).PerformClick())
            Assert.False(CType(GetField(f, "GrdPerm"), C1.Win.C1TrueDBGrid.C1TrueDBGrid).AllowUpdate)
            Assert.False(CType(GetField(f, "CmdAddNewRecord"), Button).Enabled)
            Assert.True(CType(GetField(f, "GridMenu"), ContextMenuStrip).Enabled)
            f.Close()
        End Using
    End Sub
End Class
