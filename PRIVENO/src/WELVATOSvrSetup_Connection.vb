''' <summary>
''' Lets a user enter a SQL Server login, try it out, and keep it as a connection string in the
''' shared value Alternate_Connection. On load the form empties Alternate_Connection and, unless
''' strSkin is "Default", paints its controls in the skin colors. Test builds the same string that
''' Save would build and opens a short-lived connection to report whether it works, and it empties
''' Alternate_Connection if the connection fails. Only Save stores a string, and Save runs whether
''' or not Test was pressed first.
''' </summary>
Public Class WELVATOSvrSetup_Connection
    ''' <summary>
    ''' Held at form level so that the Close and Dispose calls after the Try block reach the
    ''' connection that Test opened.
    ''' </summary>
    Dim TestCN As SqlClient.SqlConnection

    Private Sub WELVATOSvrSetup_Connection_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Starts each visit with no stored string, so Alternate_Connection stays empty unless Save
        ' is pressed.
        Alternate_Connection = ""

        ' Any skin name other than "Default" recolors the form. Plain BGSkin and FGSkin cover most
        ' controls, and the OddRow pair marks tab pages, group boxes inside tab pages, and 3D
        ' charts.
        If strSkin <> "Default" Then
            Dim mypcolorset As C1.Win.C1Chart3D.ColorSetEnum = Pcolorset
            Dim mypcolorgeneration As C1.Win.C1Chart.ColorGeneration = PcolorGeneration

            Dim C As Control
            Dim CC As Type
            Me.BackColor = BGSkin
            Me.ForeColor = FGSkin
            ' Only the form's direct children are visited here. Children of a top-level Panel or
            ' GroupBox keep their own colors, and only a TabControl is searched deeper.
            For Each C In Controls
                CC = C.GetType
                ' "Is GetType" compares exact types, so a subclass of TextBox or of any other
                ' listed type is left unpainted.
                If CC Is GetType(TextBox) Then
                    C.BackColor = BGSkin
                    C.ForeColor = FGSkin

                End If
                If CC Is GetType(Button) Then
                    C.BackColor = BGSkin
                    C.ForeColor = FGSkin
                End If
                If CC Is GetType(ListBox) Then
                    C.BackColor = BGSkin
                    C.ForeColor = FGSkin
                End If
                If CC Is GetType(CheckedListBox) Then
                    C.BackColor = BGSkin
                    C.ForeColor = FGSkin
                End If
                If CC Is GetType(ComboBox) Then
                    C.BackColor = BGSkin
                    C.ForeColor = FGSkin
                End If
                If CC Is GetType(RadioButton) Then
                    C.BackColor = BGSkin
                    C.ForeColor = FGSkin
                End If
                If CC Is GetType(GroupBox) Then
                    C.BackColor = BGSkin
                    C.ForeColor = FGSkin
                End If
                If CC Is GetType(CheckBox) Then
                    C.BackColor = BGSkin
                    C.ForeColor = FGSkin
                End If
                If CC Is GetType(Panel) Then
                    C.BackColor = BGSkin
                    C.ForeColor = FGSkin
                End If
                If CC Is GetType(RichTextBox) Then
                    C.BackColor = BGSkin
                    C.ForeColor = FGSkin
                End If
                If CC Is GetType(MenuStrip) Then
                    C.BackColor = BGSkin
                    C.ForeColor = FGSkin
                End If
                If CC Is GetType(Label) Then
                    C.BackColor = BGSkin
                    C.ForeColor = FGSkin
                End If
                If CC Is GetType(ToolStrip) Then
                    C.BackColor = BGSkin
                    C.ForeColor = FGSkin
                End If
                If CC Is GetType(DateTimePicker) Then
                    C.BackColor = BGSkin
                    C.ForeColor = FGSkin
                End If
                Dim c2 As Control
                Dim c3 As Control
                Dim c4 As Control
                ' The tab control itself is not recolored. Only its TabPage children and the
                ' controls inside them are painted.
                If CC Is GetType(TabControl) Then
                    For Each c2 In C.Controls
                        Dim c2type = c2.GetType
                        If c2type Is GetType(TabPage) Then
                            ' Controls placed directly on a tab page get the base skin colors, and
                            ' a GroupBox there is searched one more level.
                            For Each c3 In c2.Controls
                                Dim c3type = c3.GetType
                                If c3type Is GetType(TextBox) Then
                                    c3.BackColor = BGSkin
                                    c3.ForeColor = FGSkin

                                End If
                                If c3type Is GetType(Button) Then
                                    c3.BackColor = BGSkin
                                    c3.ForeColor = FGSkin
                                End If
                                If c3type Is GetType(ListBox) Then
                                    c3.BackColor = BGSkin
                                    c3.ForeColor = FGSkin
                                End If
                                If c3type Is GetType(ComboBox) Then
                                    c3.BackColor = BGSkin
                                    c3.ForeColor = FGSkin
                                End If
                                If c3type Is GetType(RadioButton) Then
                                    c3.BackColor = BGSkin
                                    c3.ForeColor = FGSkin
                                End If
                                If c3type Is GetType(CheckBox) Then
                                    c3.BackColor = BGSkin
                                    c3.ForeColor = FGSkin
                                End If
                                If c3type Is GetType(Label) Then
                                    c3.BackColor = BGSkin
                                    c3.ForeColor = FGSkin
                                End If
                                If c3type Is GetType(RichTextBox) Then
                                    c3.BackColor = BGSkin
                                    c3.ForeColor = FGSkin
                                End If
                                If c3type Is GetType(BindingNavigator) Then
                                    c3.BackColor = BGSkin
                                    c3.ForeColor = FGSkin
                                End If

                                If c3type Is GetType(GroupBox) Then
                                    ' Reset so that an empty group box leaves c4 as Nothing and
                                    ' the check after the loop is skipped.
                                    c4 = Nothing
                                    ' A GroupBox nested inside this group box gets the base
                                    ' colors, but its own children are not visited.
                                    For Each c4 In c3.Controls
                                        Dim c4type = c4.GetType
                                        If c4type Is GetType(TextBox) Then
                                            c4.BackColor = BGSkin
                                            c4.ForeColor = FGSkin

                                        End If
                                        If c4type Is GetType(Button) Then
                                            c4.BackColor = BGSkin
                                            c4.ForeColor = FGSkin
                                        End If
                                        If c4type Is GetType(ListBox) Then
                                            c4.BackColor = BGSkin
                                            c4.ForeColor = FGSkin
                                        End If
                                        If c4type Is GetType(ComboBox) Then
                                            c4.BackColor = BGSkin
                                            c4.ForeColor = FGSkin
                                        End If
                                        If c4type Is GetType(RadioButton) Then
                                            c4.BackColor = BGSkin
                                            c4.ForeColor = FGSkin
                                        End If
                                        If c4type Is GetType(CheckBox) Then
                                            c4.BackColor = BGSkin
                                            c4.ForeColor = FGSkin
                                        End If
                                        If c4type Is GetType(Label) Then
                                            c4.BackColor = BGSkin
                                            c4.ForeColor = FGSkin
                                        End If
                                        If c4type Is GetType(DateTimePicker) Then
                                            c4.BackColor = BGSkin
                                            c4.ForeColor = FGSkin
                                        End If
                                        If c4type Is GetType(GroupBox) Then
                                            c4.BackColor = BGSkin
                                            c4.ForeColor = FGSkin
                                        End If

                                    Next c4
                                    ' After the loop, c4 still refers to the last child
                                    ' enumerated, so that one child ends up with the odd-row
                                    ' colors in place of the base colors it was just given.
                                    If c4 IsNot Nothing Then
                                        c4.BackColor = OddRowBGSkin
                                        c4.ForeColor = OddRowFGSkin
                                    End If
                                    ' The group box is painted after its children, so it takes the
                                    ' odd-row colors.
                                    c3.BackColor = OddRowBGSkin
                                    c3.ForeColor = OddRowFGSkin
                                End If
                            Next c3
                            ' Each tab page is painted after its contents, so the page background
                            ' uses the odd-row pair.
                            c2.BackColor = OddRowBGSkin
                            c2.ForeColor = OddRowFGSkin
                        End If
                    Next c2
                End If


                If CC Is GetType(C1.Win.C1TrueDBGrid.C1TrueDBGrid) Then
                    C.BackColor = BGSkin
                    C.ForeColor = FGSkin

                End If

                If CC Is GetType(C1.Win.C1Chart.C1Chart) Then
                    C.BackColor = BGSkin
                    C.ForeColor = FGSkin

                End If
                ' The 3D chart is the only top-level control given the odd-row colors.
                If CC Is GetType(C1.Win.C1Chart3D.C1Chart3D) Then
                    C.BackColor = OddRowBGSkin
                    C.ForeColor = OddRowFGSkin

                End If
            Next C
        End If
    End Sub

    ''' <summary>
    ''' Saving does not open a connection, so a string that was never tested can still be stored.
    ''' </summary>
    Private Sub CmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdSave.Click
        ' The TCP option puts the server text straight into Data Source. The other option adds
        ' "np:" to request named pipes, so a server entry S becomes "Data Source=np:S". Both
        ' options connect to the master catalog with SQL Server authentication, not Windows
        ' authentication.
        If Rdo_TCP.Checked Then
            ' The timeout, user and password boxes are joined in unchanged. For example, a timeout
            ' entry of 15 becomes "Connect Timeout=15". A non-numeric timeout only fails when the
            ' string is given to a connection.
            Alternate_Connection = "Data Source=" & Txt_Server.Text & ";Initial Catalog=master;Integrated Security=False;Connect Timeout=" & Txt_Timeout.Text & ";User ID = " & Txt_User.Text & ";Pwd = " & Txt_Password.Text
        Else
            Alternate_Connection = "Data Source=np:" & Txt_Server.Text & ";Initial Catalog=master;Integrated Security=False;Connect Timeout=" & Txt_Timeout.Text & ";User ID = " & Txt_User.Text & ";Pwd = " & Txt_Password.Text
        End If
    End Sub

    ''' <summary>
    ''' The string is built the same way as in Save, so a successful test shows exactly what Save
    ''' would store.
    ''' </summary>
    Private Sub CmdTest_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdTest.Click
        Dim TestConnectionString As String
        ' The same TCP and named-pipe choice as in Save decides the Data Source prefix.
        If Rdo_TCP.Checked Then
            TestConnectionString = "Data Source=" & Txt_Server.Text & ";Initial Catalog=master;Integrated Security=False;Connect Timeout=" & Txt_Timeout.Text & ";User ID = " & Txt_User.Text & ";Pwd = " & Txt_Password.Text
        Else
            TestConnectionString = "Data Source=np:" & Txt_Server.Text & ";Initial Catalog=master;Integrated Security=False;Connect Timeout=" & Txt_Timeout.Text & ";User ID = " & Txt_User.Text & ";Pwd = " & Txt_Password.Text
        End If

        ' Both a bad connection string and a failed Open land in the Catch block.
        Try
            ' A new connection is made on each test, so earlier attempts do not affect this one.
            TestCN = New SqlClient.SqlConnection
            TestCN.ConnectionString = TestConnectionString
            TestCN.Open()
            ' Success only updates the label. Alternate_Connection is left as it was until Save is
            ' pressed.
            LblMessage.Text = "SUCCESS! this connection works, Save your connection and exit this form."

        Catch ex As Exception

            ' The error text from the exception is shown to the user as it is.
            MsgBox("Sorry this connection failed with the following error: " & ex.Message, MsgBoxStyle.OkOnly, "Connection Failed")
            LblMessage.Text = "Failed"
            ' Clears any string saved earlier, so a failed test also removes a previously saved
            ' connection.
            Alternate_Connection = ""
        End Try
        ' The connection is closed and disposed whichever branch ran, so each test releases the
        ' connection it opened.
        TestCN.Close()
        TestCN.Dispose()
    End Sub

     
End Class
