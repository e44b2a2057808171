Imports System.Linq
Imports System.Windows.Forms
Imports PRIVENO

''' <summary>
''' The security audit window (WELVATOPermissions). Its database work goes through OleDb, whose
''' constructors throw NotImplementedException under Mono, so each job ends there. Under Mono a
''' handler's unhandled exception ends the application unless Application.ThreadException is
''' handled: the tests handle it and keep what comes in.
''' </summary>
Public Class PermissionsTests
    Implements IDisposable

    Private ReadOnly Unhandled As New List(Of Exception)
    Private ReadOnly Keep As Threading.ThreadExceptionEventHandler = Sub(s, e) Unhandled.Add(e.Exception)

    Public Sub New()
        AddHandler Application.ThreadException, Keep
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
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
    ''' Once a form of type T is open (its modal loop runs this timer), runs act on it and closes it;
    ''' act's exception goes into the returned list.
    ''' </summary>
    Friend Shared Function WhenShown(Of T As Form)(ByVal act As Action(Of T)) As List(Of Exception)
        Dim errs As New List(Of Exception)
        Dim tm As New Windows.Forms.Timer With {.Interval = 200}
        AddHandler tm.Tick, Sub()
                                Dim f As T = Application.OpenForms.OfType(Of T)().FirstOrDefault()
                                If f Is Nothing Then Return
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
    Public Sub OpensWithItsControlsFromSvrSetupAndItsLoadEndsAtOleDb()
        Dim setup As New WelvatoSvrSetup
        Dim filters As Integer, reports As Integer, gridMenu As Object = Nothing
        Dim errs = WhenShown(Of WELVATOPermissions)(Sub(f)
                                                       filters = CType(GetField(f, "CboFilters"), ComboBox).Items.Count
                                                       reports = CType(GetField(f, "ReportsToolStripMenuItem"), ToolStripMenuItem).DropDownItems.Count
                                                       gridMenu = CType(GetField(f, "GrdPerm"), Control).ContextMenuStrip
                                                       Assert.Same(f, CType(GetField(f, "GrdPerm"), Control).Parent)
                                                   End Sub)
        CType(GetField(setup, "TxtWelvatoServer"), TextBox).Text = "127.0.0.1,14330"
        CallPrivate(setup, "CmdSetupSecurity_Click", setup, EventArgs.Empty)
        Assert.Empty(errs)
        Assert.Equal(9, filters)
        Assert.Equal(6, reports)
        Assert.NotNull(gridMenu)
        Assert.Contains(Unhandled, Function(ex) TypeOf ex Is NotImplementedException AndAlso ex.StackTrace.Contains("WELVATOPermissions_Load"))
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
