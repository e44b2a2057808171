' Moves one server's monitoring settings between the shared record array strArray and the form's
' controls, and checks how long the program has been in use. LoadNewRecord copies the element at
' strArrayCurrentKey into the text boxes and check boxes, and ClearFields fills the same controls
' with fixed defaults. Both read strArrayCurrentKey, so it must index an existing element before
' either is called. CmdSave_Click hands saving to Save_INI. SaveStartDate writes a dated marker
' line to ModLocal.SaveFileName, falling back to ModLocal.SaveFileName2, and GetStartDate reads
' that line back and ends the program once the date difference passes 90.
Imports System.IO
Imports C1.Win.C1TrueDBGrid
Partial Public Class WelvatoSvrSetup
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Flag fields become check states: only the exact value "Y" checks a box, and any other value,
    ''' including an empty string, unchecks it. Numeric fields are assigned as text, except memory
    ''' and bandwidth, which are divided down first.
    ''' </summary>
    Private Sub LoadNewRecord()


        Me.TxtServer.Text = strArray(strArrayCurrentKey).ServerName
        If strArray(strArrayCurrentKey).CheckDB = "Y" Then
            Me.DBChkServer.Checked = True
        Else
            DBChkServer.Checked = False
        End If
        If strArray(strArrayCurrentKey).SecondChance = "Y" Then
            Me.DBChkProblemServer.Checked = True
        Else
            DBChkProblemServer.Checked = False
        End If
        If strArray(strArrayCurrentKey).CheckFileSize = "Y" Then
            Me.DBChkDiskSize.Checked = True
        Else
            Me.DBChkDiskSize.Checked = False
        End If
        If strArray(strArrayCurrentKey).DBChkFileSize = "Y" Then
            Me.DBChkFileSize.Checked = True
        Else
            Me.DBChkFileSize.Checked = False
        End If

        If strArray(strArrayCurrentKey).DBChkFailedJobs = "Y" Then
            Me.DBChkFailedJobs.Checked = True
        Else
            Me.DBChkFailedJobs.Checked = False
        End If
        If strArray(strArrayCurrentKey).DBChkBackups = "Y" Then
            Me.DBChkBackups.Checked = True
        Else
            Me.DBChkBackups.Checked = False
        End If

        If strArray(strArrayCurrentKey).DBChkReplication = "Y" Then
            Me.DBChkReplication.Checked = True
        Else
            Me.DBChkReplication.Checked = False
        End If
        If strArray(strArrayCurrentKey).CheckRam = "Y" Then
            Me.DBChkRam.Checked = True
        Else
            DBChkRam.Checked = False
        End If
        If strArray(strArrayCurrentKey).CheckPaging = "Y" Then
            Me.DBChkPaging.Checked = True
        Else
            DBChkPaging.Checked = False
        End If
        If strArray(strArrayCurrentKey).CheckCPU = "Y" Then
            Me.DBChkCPU.Checked = True
        Else
            DBChkCPU.Checked = False
        End If
        If strArray(strArrayCurrentKey).CheckDiskQueue = "Y" Then
            Me.DBChkDiskQueue.Checked = True
        Else
            DBChkDiskQueue.Checked = False
        End If
        If strArray(strArrayCurrentKey).CheckPageSplits = "Y" Then
            Me.DBChkPageSplits.Checked = True
        Else
            DBChkPageSplits.Checked = False
        End If
        If strArray(strArrayCurrentKey).CheckDriveAccesstime = "Y" Then
            Me.DBChkDrvAccess.Checked = True
        Else
            DBChkDrvAccess.Checked = False
        End If
        If strArray(strArrayCurrentKey).CheckFragmentation = "Y" Then
            Me.DBChkFragmentation.Checked = True
        Else
            Me.DBChkFragmentation.Checked = False
        End If
        If strArray(strArrayCurrentKey).CheckAgentRunnning = "Y" Then
            Me.DBChkAgent.Checked = True
        Else
            Me.DBChkAgent.Checked = False
        End If


        Me.TxtDskToChk.Text = strArray(strArrayCurrentKey).CheckFiles

        ' Backup lists are kept quoted and bracketed; for example "('master','msdb')" becomes
        ' "master,msdb" after the three replacements. The order matters: "','" is replaced first
        ' so that the inner quotes are gone before the outer "('" and "')" are stripped. An empty
        ' value skips the replacements and clears the box.
        If strArray(strArrayCurrentKey).FullBackups <> "" Then
            Me.TxtFullBkup.Text = strArray(strArrayCurrentKey).FullBackups.Replace("','", ",")
            Me.TxtFullBkup.Text = TxtFullBkup.Text.Replace("('", "")
            Me.TxtFullBkup.Text = TxtFullBkup.Text.Replace("')", "")
        Else
            Me.TxtFullBkup.Text = ""
        End If
        If strArray(strArrayCurrentKey).TranBackups <> "" Then
            Me.TxtTranBkup.Text = strArray(strArrayCurrentKey).TranBackups.Replace("','", ",")
            Me.TxtTranBkup.Text = TxtTranBkup.Text.Replace("('", "")
            Me.TxtTranBkup.Text = TxtTranBkup.Text.Replace("')", "")

        Else
            Me.TxtTranBkup.Text = ""
        End If

        Me.TxtFulBkpChkTime.Text = strArray(strArrayCurrentKey).FullBackupAge
        Me.TxtTranBkpChkTime.Text = strArray(strArrayCurrentKey).TranBackupAge

        Me.TxtCPUCnt.Text = strArray(strArrayCurrentKey).CPUCnt
        Me.CboSvrTyp.Text = strArray(strArrayCurrentKey).ServerVer

        Me.TxtConnectionTimeout.Text = strArray(strArrayCurrentKey).ConnectTimeout
        Me.TxtDriveFullPct.Text = strArray(strArrayCurrentKey).DriveFullPercent
        Me.TxtFilePctFull.Text = strArray(strArrayCurrentKey).FileFullPercent
        Me.TxtSplitMax.Text = strArray(strArrayCurrentKey).PageSplitMax
        Me.TxtDriveAccessTime.Text = strArray(strArrayCurrentKey).DriveAccessTimeMax
        Me.TxtFragmentation.Text = strArray(strArrayCurrentKey).FragmentationPercent
        Me.TxtRamPctFull.Text = strArray(strArrayCurrentKey).RamFullPercent
        Me.TxtPagingPerSecond.Text = strArray(strArrayCurrentKey).PagingPerSecond
        Me.TxtCPUQueue.Text = strArray(strArrayCurrentKey).CPUQueue
        Me.TxtDiskQueue.Text = strArray(strArrayCurrentKey).DiskQueue
        Me.TxtServerAlias.Text = strArray(strArrayCurrentKey).ServerAlias
        If strArray(strArrayCurrentKey).CheckCube = "Y" Then
            Me.DBChkCube.Checked = True
        Else
            Me.DBChkCube.Checked = False
        End If
        ' MemTotal goes through CDbl with no empty-string check, so a blank or non-numeric value
        ' throws here. A valid value such as "512000000" shows as 512.
        Me.TxtTotMem.Text = CDbl(strArray(strArrayCurrentKey).MemTotal) / 1000000
        Me.TxtConnect.Text = strArray(strArrayCurrentKey).Connection
        Me.TxtNetworkInterface.Text = strArray(strArrayCurrentKey).NICName
        Me.TxtBandwidth.Text = strArray(strArrayCurrentKey).NICBandwidth
        ' The bandwidth is divided only when it is non-empty, because CDbl("") would throw.
        ' Otherwise the raw text assigned just above stays in the box.
        If strArray(strArrayCurrentKey).NICBandwidth <> "" Then
            Me.TxtBandwidth.Text = CDbl(strArray(strArrayCurrentKey).NICBandwidth) / 1000000
        End If
        If strArray(strArrayCurrentKey).CheckPermissions = "Y" Then
            Me.DBChkSecurity.Checked = True
        Else
            Me.DBChkSecurity.Checked = False
        End If
        Me.TxtReplicationArticles.Text = strArray(strArrayCurrentKey).ReplArticles

        ' After a load, replication articles show as the raw text field and the grid is hidden.
        Me.TxtReplicationArticles.Visible = True
        Me.ReplGrid.Visible = False

        Me.LblRecordNumber.Text = strArrayCurrentKey


    End Sub

    ''' <summary>
    ''' Resets the form to defaults for a new entry. The server type and the bandwidth are still
    ''' taken from the current array element rather than from fixed values.
    ''' </summary>
    Private Sub ClearFields()


        Me.TxtServer.Text = ""
        Me.DBChkServer.Checked = True
        Me.DBChkProblemServer.Checked = False
        Me.DBChkDiskSize.Checked = True
        Me.DBChkSecurity.Checked = False
        Me.DBChkFileSize.Checked = True
        Me.DBChkFailedJobs.Checked = False
        Me.DBChkBackups.Checked = True
        Me.DBChkReplication.Checked = False
        Me.DBChkRam.Checked = True
        Me.DBChkPaging.Checked = True
        Me.DBChkAgent.Checked = True
        Me.DBChkCPU.Checked = True
        Me.DBChkDiskQueue.Checked = True
        Me.DBChkDrvAccess.Checked = True
        Me.DBChkPageSplits.Checked = True
        Me.DBChkFragmentation.Checked = True

        Me.TxtDskToChk.Text = "C"
        Me.TxtFullBkup.Text = "master,msdb"
        Me.TxtTranBkup.Text = ""
        Me.TxtFulBkpChkTime.Text = 24
        Me.TxtTranBkpChkTime.Text = 2

        Me.TxtCPUCnt.Text = 1
        Me.CboSvrTyp.Text = strArray(strArrayCurrentKey).ServerVer

        Me.TxtConnectionTimeout.Text = 5
        Me.TxtDriveFullPct.Text = 90
        Me.TxtFilePctFull.Text = 95
        Me.TxtDriveAccessTime.Text = 20
        Me.TxtFragmentation.Text = 15
        Me.TxtSplitMax.Text = 20
        Me.TxtRamPctFull.Text = 95
        Me.TxtPagingPerSecond.Text = 100
        Me.TxtCPUQueue.Text = 20
        Me.TxtDiskQueue.Text = 20
        Me.TxtServerAlias.Text = ""

        Me.DBChkCube.Checked = False

        Me.TxtTotMem.Text = 512
        Me.TxtNetworkInterface.Text = ""
        Me.TxtConnect.Text = ""
        Me.TxtBandwidth.Text = ""
        ' Here the division relies on implicit string-to-number conversion, so the non-empty check
        ' keeps an empty string from being converted.
        If strArray(strArrayCurrentKey).NICBandwidth <> "" Then
            Me.TxtBandwidth.Text = strArray(strArrayCurrentKey).NICBandwidth / 1000000
        End If


        Me.LblRecordNumber.Text = strArrayCurrentKey

        Me.TxtReplicationArticles.Text = ""
    End Sub


    ''' <summary>
    ''' Saving happens inside Save_INI. The message then tells the user that the running program
    ''' does not pick up the changes until it restarts.
    ''' </summary>
    Private Sub CmdSave_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CmdSave.Click

        Save_INI()
        MsgBox("You must restart WELVATO is order for changes to take effect", MsgBoxStyle.OkOnly, "Message")
    End Sub
    ''' <summary>
    ''' Writes a single line with today's two-digit month, day and year and a six-digit time placed
    ''' between fixed literal segments. GetStartDate later reads this line by character position, so
    ''' the segment lengths and their order must stay in step with the Mid offsets used there.
    ''' </summary>
    Private Sub SaveStartDate()

        Dim strDy As String
        Dim strMo As String
        Dim strYr As String
        Dim strTm As String

        ' Only a failure inside the Try, in WriteLine or Close, falls back to the second file. An
        ' exception while opening the first file is raised here, outside the Try, and is not
        ' caught in this method.
        Using objWriter As New System.IO.StreamWriter(ModLocal.SaveFileName)
            strYr = Format(Now, "yy")
            strMo = Format(Now, "MM")
            strDy = Format(Now, "dd")
            ' The "hh" format is the 12-hour clock.
            strTm = Format(Now, "hhmmss")
            Try
                objWriter.WriteLine("Akz44" & strMo & "99864" & strDy & "GAWRYASFadfADF2020088620106s2007340082" & strTm & "KZBpalk12a113y2443giahh8qnh4iwngvp89h" & strYr & "226akld")
                objWriter.Close()
            Catch ex As Exception

                objWriter.Close()
                Try
                    ' This is the fallback path. If writing it also fails, the user sees an error
                    ' message and the method returns without writing a marker.
                    Using objWriter2 As New System.IO.StreamWriter(ModLocal.SaveFileName2)
                        objWriter2.WriteLine("Akz44" & strMo & "99864" & strDy & "GAWRYASFadfADF2020088620106s2007340082" & strTm & "KZBpalk12a113y2443giahh8qnh4iwngvp89h" & strYr & "226akld")
                        objWriter2.Close()
                    End Using
                Catch ex2 As Exception
                    MsgBox("Unable to install! Missing or blocked Windows Directory. Please verify you are installing as administrator. WELVATO need to verify base dll's exist in the Windows dir.", MsgBoxStyle.OkOnly, "Error")
                End Try

            End Try
        End Using
    End Sub
    ''' <summary>
    ''' Reads the marker line, rebuilds a stored date string from three substrings, and compares it
    ''' with today's date in yyMMdd form. Either file failing to read ends the process through End.
    ''' </summary>
    Private Sub GetStartDate()
        Dim strYr As String
        Dim strMo As String
        Dim strDy As String

        Dim strDate As String
        Dim strDateCalc As String
        Dim charsBackwards As String
        Dim intTotal As Integer

        ' As in SaveStartDate, only a read failure inside the Try switches to
        ' ModLocal.SaveFileName2. An error while opening the first file propagates to the caller.
        Using sr As StreamReader = New StreamReader(ModLocal.SaveFileName)

            Try
                charsBackwards = sr.ReadLine()
                sr.Close()
            Catch ex As Exception
                sr.Close()
                Try
                    Using sr2 As StreamReader = New StreamReader(ModLocal.SaveFileName2)
                        charsBackwards = sr2.ReadLine()
                        sr2.Close()
                    End Using
                Catch ex2 As Exception
                    MsgBox("Unable to install! Missing or blocked Windows Directory. Please verify you are installing as administrator. WELVATO need to verify base dll's exist in the Windows dir.", MsgBoxStyle.OkOnly, "Error")
                    End
                End Try
            End Try
        End Using
        ' Each Mid call takes four characters starting at a fixed position. CInt below throws if
        ' the joined text is not numeric.
        strYr = Mid((charsBackwards), 77, 4)
        strMo = Mid((charsBackwards), 5, 4)
        strDy = Mid((charsBackwards), 12, 4)

        Dim yr As String
        Dim mt As String
        Dim dy As String

        yr = Format(Now, "yy")
        mt = Format(Now, "MM")
        dy = Format(Now, "dd")
        strDate = strYr & strMo & strDy
        strDateCalc = yr & mt & dy
        ' The two values are subtracted as plain integers, not as calendar days. For example,
        ' 240301 minus 240228 gives 73, which is under the limit.
        intTotal = (CInt(strDateCalc) - CInt(strDate))
        ' Only a difference above 90 ends the program, so exactly 90 lets it continue. End stops
        ' the process without running any further form code.
        If intTotal > 90 Then
            MsgBox("Sorry Your Trial Period is over", MsgBoxStyle.OkOnly, "Sorry")
            End

        End If


    End Sub

End Class
