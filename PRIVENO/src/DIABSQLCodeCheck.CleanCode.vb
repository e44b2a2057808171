' Prepares and scans SQL text taken from RichTextBox1. CleanCode builds the shared Cleantext field
' by collapsing whitespace, emptying comment bodies while keeping every line feed, and tagging
' each line end with "^" and a zero-based counter. The methods that read Cleantext therefore need
' CleanCode to run first. SplitProcedures cuts Cleantext at each ALTER or CREATE PROCEDURE or
' FUNCTION header, hands each piece to the analysis routines through CurrentText, and then binds
' the result tables to the grids. ChkPermissions and ChkForUpdates flag risky or data-changing
' keywords by line number in dtTextBox and colour those lines. CommentDynamicCode blanks variable
' assignments built from quoted strings, and ChkPreceeder tests whether a filter keyword follows
' the last SELECT.
Imports C1.Win.C1TrueDBGrid
Imports System.Management
Imports System.Drawing.Printing
Imports System.Data.SqlClient
Imports System.Globalization.CultureInfo
Imports DiaWelvato2
Imports System.ComponentModel.Design
Imports System.Xml.XPath
Imports System.ServiceProcess
Imports System.IO.Compression
Imports System.Reflection
Imports ScintillaNET


Partial Public Class DIABSQLCodeCheck
    Inherits Form



    ''' <summary>
    ''' Walks Cleantext in segments that each run from one procedure or function header up to the
    ''' next header or the end of the text. For each segment it sets CurrentText and runs
    ''' GetVariables, GetRelations, GetIndexedColumns and GetColumns. Because the search starts at
    ''' zpos + 1, the header a segment starts on is skipped. Example: CREATE PROCEDURE at 0 and
    ''' ALTER PROCEDURE at 40 in a 100-character text give segments 0 to 40 and 40 to 100.
    ''' </summary>
    Private Sub SplitProcedures()
        Dim tmp, tmp1, tmp2, tmp3 As Integer

        Dim zpos As Integer = 0
        Dim spos As Integer = Cleantext.Length
        Colcnt = 0

        Try
            ' Each pass moves zpos to spos, which is at least zpos + 1, so the loop always ends. A
            ' text of zero or one character skips the loop and only rebinds the grids.
            Do While zpos < Cleantext.Length - 1

                ' Searching the upper-cased copy makes header matching case-insensitive.
                tmp = Cleantext.ToUpper.IndexOf("ALTER PROCEDURE", zpos + 1)
                tmp1 = Cleantext.ToUpper.IndexOf("ALTER FUNCTION", zpos + 1)
                tmp2 = Cleantext.ToUpper.IndexOf("CREATE PROCEDURE", zpos + 1)
                tmp3 = Cleantext.ToUpper.IndexOf("CREATE FUNCTION", zpos + 1)

                ' tmp is replaced only when the ALTER FUNCTION hit exists and tmp has no hit or a
                ' higher index.
                If tmp1 <> -1 And (tmp1 < tmp Or tmp = -1) Then
                    tmp = tmp1
                End If

                ' Same earliest-hit choice for the two CREATE headers, so tmp2 holds the first
                ' CREATE hit.
                If tmp3 <> -1 And (tmp3 < tmp2 Or tmp2 = -1) Then
                    tmp2 = tmp3
                End If

                ' spos starts as the first ALTER hit or the text end, and the next test lowers it
                ' to the CREATE hit when that comes first. This leaves spos at the earliest of the
                ' four headers.
                If tmp < Cleantext.Length And tmp <> -1 Then
                    spos = tmp
                Else
                    spos = Cleantext.Length ' skip to the end of the text
                End If

                If tmp2 < spos And tmp2 <> -1 Then
                    spos = tmp2
                End If

                ' The segment includes its own header and stops just before the next one.
                CurrentText = Cleantext.Substring(zpos, spos - zpos)
                ' The progress value works out to spos * 60 / length, so it climbs to 60 at the
                ' end of the text. Example: spos 50 in a 100-character text gives 50 / (100 / 6) *
                ' 10 = 30. The same value is reported before each of the segment's four steps.
                UpdateProgress(spos / (Cleantext.Length / 6) * 10, "Searching for variables positions:" & zpos & " to " & spos)

                '''''  Variable NaMES 
                GetVariables()

                UpdateProgress(spos / (Cleantext.Length / 6) * 10, "Finding Relations positions:" & zpos & " to " & spos)
                GetRelations()


                UpdateProgress(spos / (Cleantext.Length / 6) * 10, "Searching for Indexes positions:" & zpos & " to " & spos)
                GetIndexedColumns()


                UpdateProgress(spos / (Cleantext.Length / 6) * 10, "Identifying available colums positions:" & zpos & " to " & spos)
                GetColumns()

                zpos = spos
            Loop

            ''''''''' Update variables screen
            DG_Variables.DataSource = dtv
            ' The grids are bound only after the loop, so an exception in any segment jumps to the
            ' empty Catch and no grid is rebound. Widths address columns by position, so each
            ' bound table needs at least three columns.
            DG_Variables.Splits(0).DisplayColumns(0).Width = 180
            DG_Variables.Splits(0).DisplayColumns(1).Width = 80
            DG_Variables.Splits(0).DisplayColumns(2).Width = 80

            '''''' ' Update the Relations dtr
            DG_Relations.DataSource = dtr
            DG_Relations.Splits(0).DisplayColumns(0).Width = 180
            DG_Relations.Splits(0).DisplayColumns(1).Width = 180
            DG_Relations.Splits(0).DisplayColumns(2).Width = 80

            ''''''' display tables affected
            DG_TableNames.DataSource = dt
            DG_TableNames.Splits(0).DisplayColumns(0).Width = 200
            DG_TableNames.Splits(0).DisplayColumns(1).Width = 50
            DG_TableNames.Splits(0).DisplayColumns(2).Width = 80

            ''''''  for the indexes GRID dtx
            DG_Indexes.DataSource = dtx
            DG_Indexes.Splits(0).DisplayColumns(0).Width = 120
            DG_Indexes.Splits(0).DisplayColumns(1).Width = 180
            DG_Indexes.Splits(0).DisplayColumns(2).Width = 120


            ''' update Cols dtc
            DG_Columns.DataSource = dtc
            DG_Columns.Splits(0).DisplayColumns(0).Width = 160
            DG_Columns.Splits(0).DisplayColumns(1).Width = 160
            ' Index 20 needs dtc to have at least 21 columns; otherwise the exception lands in the
            ' empty Catch after the other grids are already set.
            DG_Columns.Splits(0).DisplayColumns(20).Width = 100

        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Finds each SELECT or SET that assigns a quoted string to a variable and empties the lines
    ''' holding that assignment, up to each line's "^" flag, so later scans do not see SQL that only
    ''' lives inside a string. The appended " --999" marker stays in the returned text on every
    ''' path. On the error path a message box is shown and the text is returned as far as it got.
    ''' </summary>
    Private Function CommentDynamicCode(ByVal textin As String) As String


        Dim intSelectPosition, intSetPosition, intStartPP, StartPP, intTextPP, intLnLen, intcharin, counter, EndPP As Integer
        Dim intAtPos, intEqualPos, intQuotePos, intLfPos, intSearchLen, intLineCount, intRemoveStart, intRemoveEnd As Integer

        Dim addplusFlag, dynamicflag As Boolean

        Dim currentcharin, leftright As String


        Try

            leftright = "LEFT"
            CommentDynamicCode = textin

            ''''''' Find all lines that have Select with a potential directional issue
            intTextPP = 0

            ' The marker and spaces lengthen the text, so the quote scan, which stops seven
            ' characters short of the end, still reaches the last real characters.
            textin = textin & " --999            "

            intLnLen = textin.Length

            ' Each pass either handles one assignment and moves intTextPP past its opening quote,
            ' or steps one character on.
            Do While intTextPP < intLnLen - 5

                intSelectPosition = textin.ToUpper.IndexOf("SELECT ", intTextPP)
                intSetPosition = textin.ToUpper.IndexOf("SET ", intTextPP)

                If intSelectPosition = -1 And intSetPosition = -1 Then

                    CommentDynamicCode = textin

                    Exit Function
                End If

                ' The earlier of the two keyword hits wins; keyword search is case-insensitive.
                If intSetPosition <> -1 And intSelectPosition <> -1 Then
                    If intSetPosition < intSelectPosition Then
                        intTextPP = intSetPosition
                        intStartPP = intSetPosition
                    Else
                        intTextPP = intSelectPosition
                        intStartPP = intSelectPosition
                    End If
                ElseIf intSetPosition <> -1 Then
                    intTextPP = intSetPosition
                    intStartPP = intSetPosition
                ElseIf intSelectPosition <> -1 Then
                    intTextPP = intSelectPosition
                    intStartPP = intSelectPosition
                End If

                StartPP = intStartPP
                EndPP = 0

                ' The window is 80 characters from the keyword, shortened near the end so IndexOf
                ' stays inside the string.
                If intStartPP + 80 > intLnLen Then
                    intSearchLen = intLnLen - (intStartPP + 1)
                Else
                    intSearchLen = 80
                End If

                ''''''' "=" confirms it is being assigned to an variable.
                intAtPos = textin.IndexOf("@", intStartPP, intSearchLen)
                intEqualPos = textin.IndexOf("=", intStartPP, intSearchLen)
                intQuotePos = textin.IndexOf("'", intStartPP, intSearchLen)
                intLfPos = textin.IndexOf(vbLf, intStartPP, intSearchLen)

                ' An assignment is recognised only when '@', '=', a quote and a line feed all
                ' appear in that order inside the window, as in "SET @s = 'SELECT ...'" followed
                ' by a line break. A line feed beyond 80 characters, or a value that does not open
                ' with a quote, fails the test.
                If intAtPos <> -1 And intAtPos < intEqualPos And intEqualPos <> -1 And intEqualPos < intQuotePos And intQuotePos <> -1 And intQuotePos < intLfPos And intLfPos <> -1 Then

                    intTextPP = intQuotePos + 1
                    leftright = "LEFT"
                    ' "LEFT" means the scan is inside a string literal and "RIGHT" that it has
                    ' left one. addplusFlag records a "+" seen since the last closing quote,
                    ' meaning the expression continues.
                    addplusFlag = False

                    ''''''' check the direction of the quotes
                    For counter = intQuotePos + 1 To intLnLen - 7

                        currentcharin = textin.Substring(counter, 1)
                        intcharin = InStr("ABCDEFGHIJKLMNOPQRSTUVWXYZabcdefghijklmnopqrstuvwxyz1234567890,-_@.", currentcharin)

                        ' Only a lone quote, one not part of a doubled '' pair, flips the state,
                        ' so escaped quotes inside a literal do not end it. Four quotes always set
                        ' RIGHT and skip three characters, while three quotes flip the state and
                        ' skip two.
                        If textin.Substring(counter, 1) = "'" And textin.Substring(counter - 1, 2) <> "''" And textin.Substring(counter, 2) <> "''" And leftright = "LEFT" Then
                            leftright = "RIGHT"
                            intcharin = 0
                        ElseIf textin.Substring(counter, 4) = "''''" Then
                            leftright = "RIGHT"
                            intcharin = 0
                            counter = counter + 3
                        ElseIf textin.Substring(counter, 3) = "'''" And leftright = "LEFT" Then
                            leftright = "RIGHT"
                            intcharin = 0
                            counter = counter + 2
                        ElseIf textin.Substring(counter, 1) = "'" And textin.Substring(counter - 1, 2) <> "''" And textin.Substring(counter, 2) <> "''" And leftright = "RIGHT" Then
                            leftright = "LEFT"
                            addplusFlag = False
                        ElseIf textin.Substring(counter, 3) = "'''" And leftright = "RIGHT" Then
                            leftright = "LEFT"
                            addplusFlag = False
                            counter = counter + 2
                        ElseIf textin.Substring(counter, 1) = "+" Then
                            addplusFlag = True
                            dynamicflag = False
                        ElseIf textin.Substring(counter, 4).ToUpper = "RSV^" Or textin.Substring(counter, 5).ToUpper = "--999" Then
                            dynamicflag = True
                        End If

                        ' The expression ends at the first letter, digit or listed punctuation
                        ' mark met outside a literal with no pending "+". Example: in "SET @s =
                        ' 'a' + @x + 'b' ^3", "@x" is passed over because a "+" precedes it. The
                        ' scan then stops at the digit of the "^3" flag.
                        If leftright = "RIGHT" And Not addplusFlag And intcharin > 0 Then
                            EndPP = counter
                            Exit For
                        End If

                    Next

                    ' With no end found, EndPP falls back to the next "RSV^" from intTextPP within
                    ' the same window length, and then to the end of the text.
                    If EndPP = 0 Then
                        EndPP = textin.IndexOf("RSV^", intTextPP, intSearchLen)
                    End If

                    If EndPP = -1 Then
                        EndPP = intLnLen
                    End If

                    ''''' count the lines that hold the dynamic code
                    counter = StartPP
                    intLineCount = 0
                    Do While counter < EndPP
                        intLineCount = intLineCount + 1
                        counter = textin.IndexOf(vbLf, counter) + 1
                        If counter = 0 Then Exit Do
                    Loop

                    ''''' remove the code of these lines up to their line flag
                    intRemoveStart = StartPP
                    ' Each removal stops at the next "^", so the "^N" flag and line feed that
                    ' CleanCode places at line ends survive and line numbering stays aligned. Text
                    ' before StartPP on the first line is kept.
                    intRemoveEnd = textin.IndexOf("^", intRemoveStart)
                    ' Runs intLineCount times, from the line where the assignment starts
                    ' through the line that holds EndPP.
                    For counter = 0 To intLineCount - 1
                        textin = textin.Remove(intRemoveStart, intRemoveEnd - intRemoveStart)
                        intRemoveStart = textin.IndexOf(vbLf, intRemoveStart) + 1
                        intRemoveEnd = textin.IndexOf("^", intRemoveStart)
                    Next

                    ' The removals shortened the text, and the outer loop bound depends on this
                    ' length.
                    intLnLen = textin.Length
                Else
                    ' Moving one past the keyword's first character keeps the same keyword from
                    ' matching again.
                    intTextPP = intTextPP + 1
                End If
            Loop
            CommentDynamicCode = textin




        Catch ex As Exception
            MsgBox("There was a problem with the CommentDynamicCode function. " & vbLf & "ERROR: " & ex.Message, MsgBoxStyle.OkOnly, "ERROR")
            CommentDynamicCode = textin

        End Try


    End Function

    ''' <summary>
    ''' Builds Cleantext from RichTextBox1 in three passes: it collapses whitespace, empties the
    ''' bodies of block and line comments while keeping their delimiters and every line feed, then
    ''' tags each line end. Keeping the line feeds lets the line counts in ChkPermissions and
    ''' ChkForUpdates match the lines of RichTextBox1. Any exception leaves Cleantext partly
    ''' processed with no message.
    ''' </summary>
    Private Sub CleanCode()

        ' This routine will make sure the given text will be processed corectly.
        Dim StartPosition, endPosition, length, counter As Integer


        Cleantext = RichTextBox1.Text
        Cleantext = Cleantext.Replace(vbTab, " ")
        ' Each Replace is a single pass, so long runs shrink in steps; six spaces become three
        ' after this line and one after the next.
        Cleantext = Cleantext.Replace("    ", " ")
        Cleantext = Cleantext.Replace("   ", " ")
        Cleantext = Cleantext.Replace("  ", " ")

        ' Runs of three quotes become one anywhere in the text, string literals included.
        Cleantext = Cleantext.Replace("'''", "'")


        StartPosition = 0
        endPosition = 0
        counter = 0


        NoProcessFlag = False


        Try

            ''''''''''' Remove multi line commented areas
            StartPosition = 0
            Do While StartPosition < Cleantext.Length
                endPosition = Cleantext.IndexOf("/*", StartPosition)

                If endPosition = -1 Then
                    Exit Do
                End If

                Dim Origx As Integer = endPosition

                length = Cleantext.IndexOf("*/", endPosition + 2) + 2

                Dim LastX As Integer = length

                Dim TestLngth As Integer = Cleantext.IndexOf(vbLf, endPosition)

                If TestLngth > length - 2 Or TestLngth = -1 Then
                    TestLngth = length - 2
                End If

                endPosition = endPosition + 2

                Do While endPosition < length
                    Cleantext = Cleantext.Remove(endPosition, TestLngth - endPosition)
                    endPosition = endPosition + 1
                    TestLngth = Cleantext.IndexOf(vbLf, endPosition)
                    length = Cleantext.IndexOf("*/", Origx + 2)
                    If TestLngth > length Or TestLngth = -1 Then
                        TestLngth = length
                    End If

                    If length > LastX Then
                        Exit Do
                    End If

                    LastX = length

                    If length = -1 Then ' if we are the end of the set exit the loop
                        Exit Do
                    End If

                Loop


                If Cleantext.IndexOf("*/", Origx + 2) = -1 Then ' if we are the end of the set exit the loop
                    Exit Do
                End If

                ' set the start position of next comment ID just after the last found */
                StartPosition = length + 2

            Loop

            ''''''' Remove single line commented lines.

            StartPosition = 0

            Do Until StartPosition >= Cleantext.Length

                ' Everything after "--" up to the line feed is removed, keeping "--" and the line
                ' feed, so "a -- note\nb" becomes "a --\nb". On a last line with no line feed, it
                ' is cut to the end of the text.
                endPosition = Cleantext.IndexOf("--", StartPosition)

                If endPosition = -1 Then
                    Exit Do
                End If

                StartPosition = endPosition + 2

                length = Cleantext.IndexOf(vbLf, endPosition)

                If length = -1 Then length = Cleantext.Length
                Cleantext = Cleantext.Remove(endPosition + 2, length - 2 - endPosition)

                ' Resumes at the line feed that now directly follows the kept "--".
                StartPosition = Cleantext.IndexOf(vbLf, StartPosition)

                If StartPosition = -1 Then
                    Exit Do
                End If

            Loop

            ''' put a flag at the end of every line "^" as we will replace this with \n later
            StartPosition = 0
            Do Until StartPosition >= Cleantext.Length


                endPosition = Cleantext.IndexOf(vbLf, StartPosition)

                If endPosition = -1 Then
                    Exit Do
                End If

                ' Example: "a\nb\nc" becomes "a^0\nb^1\nc^2". Searching again from the old
                ' StartPosition finds the same line feed, shifted right by the insert, and + 1
                ' steps past it.
                Cleantext = Cleantext.Insert(endPosition, "^" & counter)
                counter = counter + 1
                StartPosition = Cleantext.IndexOf(vbLf, StartPosition) + 1

            Loop

            ' The last line has no line feed, so its flag is appended. If the text ends with a
            ' line feed, this flag sits on an empty final line.
            Cleantext = Cleantext & "^" & counter ' add missing last detection flag.

        Catch

        End Try
    End Sub

    ''' <summary>
    ''' Scans the upper-cased Cleantext character by character for statements that change logins,
    ''' users or permissions, and for three keywords reported as used in attacks. Each hit adds a
    ''' (line number, message) row to dtTextBox and colours that line pink. Linenum starts at 0 and
    ''' rises at each line feed, matching CleanCode's "^N" numbering. An exception ends the scan
    ''' silently and keeps the rows found so far.
    ''' </summary>
    Private Sub ChkPermissions()


        ' THIS SUB IS USED TO DETERMINE PERMISSION CHANGES to the database

        Dim TextSize As Integer
        Dim SelectionFont As Font = RichTextBox1.SelectionFont

        Dim BoxText As String
        Dim Linenum As Integer
        Dim CharPos As Integer = 1
        BoxText = Cleantext.ToUpper
        TextSize = BoxText.Length

        Try

            ' The text is padded with 17 spaces so Substring can read the longest pattern,
            ' "SP_CHANGEDBOWNER " at 17 characters, at every position. For example, a
            ' 100-character text is scanned at positions 0 to 99.
            BoxText = BoxText & Space(17)
            ' Patterns match at every position, not only at word starts, and the first matching
            ' pattern wins. After a hit, xCharPos jumps past the keyword so no later offset inside
            ' it is tested.
            For xCharPos As Integer = 0 To TextSize - 1

                If BoxText.Substring(xCharPos, 1) = vbLf Then
                    Linenum = Linenum + 1
                Else

                    If BoxText.Substring(xCharPos, 6) = "GRANT " Then
                        dtTextBox.Rows.Add(Linenum, "Found " & Chr(34) & "grant " & Chr(34) & " in the code, This will alter permissions on the database or server" & vbCrLf & vbCrLf)
                        HiLightLineNumber(Linenum, "Pink")

                        xCharPos = xCharPos + 5


                    ElseIf BoxText.Substring(xCharPos, 5) = "DENY " Then
                        dtTextBox.Rows.Add(Linenum, "  Found " & Chr(34) & "DENY " & Chr(34) & " in the code, This will alter permissions on the database or server" & vbCrLf & vbCrLf)
                        HiLightLineNumber(Linenum, "Pink")

                        xCharPos = xCharPos + 4


                    ElseIf BoxText.Substring(xCharPos, 7) = "REVOKE " Then
                        dtTextBox.Rows.Add(Linenum, "  Found " & Chr(34) & "REVOKE " & Chr(34) & " in the code, This will alter permissions on the database or server" & vbCrLf & vbCrLf)
                        HiLightLineNumber(Linenum, "Pink")

                        xCharPos = xCharPos + 6

                    ElseIf BoxText.Substring(xCharPos, 12) = "SP_ADDLOGIN " Then
                        dtTextBox.Rows.Add(Linenum, "  Found " & Chr(34) & "sp_addlogin " & Chr(34) & " in the code, This will alter permissions on the database or server" & vbCrLf & vbCrLf)
                        HiLightLineNumber(Linenum, "Pink")

                        xCharPos = xCharPos + 11

                    ElseIf BoxText.Substring(xCharPos, 11) = "SP_ADDUSER " Then
                        dtTextBox.Rows.Add(Linenum, "  Found " & Chr(34) & "sp_adduser " & Chr(34) & " in the code, This will alter permissions on the database or server" & vbCrLf & vbCrLf)
                        HiLightLineNumber(Linenum, "Pink")

                        xCharPos = xCharPos + 10


                    ElseIf BoxText.Substring(xCharPos, 17) = "SP_CHANGEDBOWNER " Then
                        dtTextBox.Rows.Add(Linenum, "  Found " & Chr(34) & "sp_changedbowner " & Chr(34) & " in the code, This will alter permissions on the database or server" & vbCrLf & vbCrLf)
                        HiLightLineNumber(Linenum, "Pink")

                        xCharPos = xCharPos + 16


                    ElseIf BoxText.Substring(xCharPos, 12) = "SP_DROPUSER " Then
                        dtTextBox.Rows.Add(Linenum, "  Found " & Chr(34) & "sp_dropuser " & Chr(34) & " in the code, This will alter permissions on the database or server" & vbCrLf & vbCrLf)
                        HiLightLineNumber(Linenum, "Pink")

                        xCharPos = xCharPos + 11

                    ElseIf BoxText.Substring(xCharPos, 11) = "ALTER USER " Then
                        dtTextBox.Rows.Add(Linenum, "  Found " & Chr(34) & "alter user " & Chr(34) & " in the code, This will alter permissions on the database or server" & vbCrLf & vbCrLf)
                        HiLightLineNumber(Linenum, "Pink")

                        xCharPos = xCharPos + 10

                    ElseIf BoxText.Substring(xCharPos, 10) = "DROP USER " Then
                        dtTextBox.Rows.Add(Linenum, "  Found " & Chr(34) & "drop user " & Chr(34) & " in the code, This will alter permissions on the database or server" & vbCrLf & vbCrLf)
                        HiLightLineNumber(Linenum, "Pink")

                        xCharPos = xCharPos + 9

                    ElseIf BoxText.Substring(xCharPos, 13) = "CREATE LOGIN " Then
                        dtTextBox.Rows.Add(Linenum, "  Found " & Chr(34) & "create login " & Chr(34) & " in the code, This will alter permissions on the database or server" & vbCrLf & vbCrLf)
                        HiLightLineNumber(Linenum, "Pink")

                        xCharPos = xCharPos + 12


                        ''''   screen out cyber attack codes

                    ElseIf BoxText.Substring(xCharPos, 11) = "XP_CMDSHELL" Then
                        dtTextBox.Rows.Add(Linenum, "  Found " & Chr(34) & "xp_cmdshell " & Chr(34) & " in the code, This instruction is frequently used in cyber attacks " & vbCrLf & vbCrLf)
                        HiLightLineNumber(Linenum, "Pink")


                        xCharPos = xCharPos + 11


                    ElseIf BoxText.Substring(xCharPos, 10) = "OPENROWSET" Then
                        dtTextBox.Rows.Add(Linenum, "  Found " & Chr(34) & "openrowset " & Chr(34) & " in the code, This instruction is frequently used in cyber attacks " & vbCrLf & vbCrLf)
                        HiLightLineNumber(Linenum, "Pink")

                        xCharPos = xCharPos + 10

                    ElseIf BoxText.Substring(xCharPos, 14) = "OPENDATASOURCE" Then
                        dtTextBox.Rows.Add(Linenum, "  Found " & Chr(34) & "opendatasource " & Chr(34) & " in the code, This instruction is frequently used in cyber attacks" & vbCrLf & vbCrLf)
                        HiLightLineNumber(Linenum, "Pink")

                        xCharPos = xCharPos + 14
                    End If


                End If

            Next


        Catch

        End Try

    End Sub


    ''' <summary>
    ''' Runs the same scan as ChkPermissions for INSERT, UPDATE, DELETE and BCP, adding rows to
    ''' dtTextBox and colouring lines yellow, with the same zero-based line numbers.
    ''' </summary>
    Private Sub ChkForUpdates()


        ' THIS SUB IS USED TO DETERMINE DATA CHANGES to the database

        Dim TextSize As Integer
        Dim SelectionFont As Font = RichTextBox1.SelectionFont
        Dim BoxText As String
        Dim Linenum As Integer
        Dim CharPos As Integer = 1
        BoxText = Cleantext.ToUpper
        TextSize = BoxText.Length

        Try
            ' Uses the same 17-space padding, so every position is scanned.
            BoxText = BoxText & Space(17)
            For xCharPos As Integer = 0 To TextSize - 1

                If BoxText.Substring(xCharPos, 1) = vbLf Then
                    Linenum = Linenum + 1
                Else

                    ' The skip of 7 plus the loop step moves 8 positions, one past the keyword.
                    ' "BCP" has no trailing space, so it matches inside any longer word containing
                    ' it.
                    If BoxText.Substring(xCharPos, 7) = "INSERT " Then
                        dtTextBox.Rows.Add(Linenum, "Found " & Chr(34) & "INSERT " & Chr(34) & " in the code. " & vbCrLf & vbCrLf)
                        HiLightLineNumber(Linenum, "Yellow")

                        xCharPos = xCharPos + 7
                    ElseIf BoxText.Substring(xCharPos, 7) = "UPDATE " Then
                        dtTextBox.Rows.Add(Linenum, "  Found " & Chr(34) & "UPDATE " & Chr(34) & " in the code. " & vbCrLf & vbCrLf)
                        HiLightLineNumber(Linenum, "Yellow")

                        xCharPos = xCharPos + 7
                    ElseIf BoxText.Substring(xCharPos, 7) = "DELETE " Then
                        dtTextBox.Rows.Add(Linenum, "  Found " & Chr(34) & "DELETE " & Chr(34) & " in the code. " & vbCrLf & vbCrLf)
                        HiLightLineNumber(Linenum, "Yellow")

                        xCharPos = xCharPos + 7
                    ElseIf BoxText.Substring(xCharPos, 3) = "BCP" Then
                        dtTextBox.Rows.Add(Linenum, "  Found " & Chr(34) & "BCP " & Chr(34) & " in the code. " & vbCrLf & vbCrLf)
                        HiLightLineNumber(Linenum, "Yellow")

                        xCharPos = xCharPos + 3
                    End If

                End If

            Next
        Catch
        End Try

    End Sub

    ''' <summary>
    ''' Returns True when the last WHERE, AND or OR comes after the last SELECT in inline, and False
    ''' otherwise. Matching is case-sensitive, so only upper-case keywords count. With no SELECT,
    ''' LastIndexOf gives -1 and any keyword found returns True. Example: "SELECT a FROM t WHERE x"
    ''' gives 16 &gt; 0, so True, while "WHERE x IN (SELECT y" gives False.
    ''' </summary>
    Private Function ChkPreceeder(ByVal inline As String) As Boolean

        Dim Fpos, SPos As Integer

        If inline.Contains("WHERE ") Then
            Fpos = inline.LastIndexOf("WHERE")
            SPos = inline.LastIndexOf("SELECT")

            If Fpos > SPos Then
                ChkPreceeder = True
                Exit Function
            End If

        End If

        If inline.Contains("AND ") Then
            Fpos = inline.LastIndexOf("AND ")
            SPos = inline.LastIndexOf("SELECT")
            If Fpos > SPos Then
                ChkPreceeder = True
                Exit Function
            End If
        End If

        ' "OR " is plain text matching, so it is also found at the end of words such as FOR.
        If inline.Contains("OR ") Then
            Fpos = inline.LastIndexOf("OR ")
            SPos = inline.LastIndexOf("SELECT")


            If Fpos > SPos Then
                ChkPreceeder = True
                Exit Function
            End If
        End If


        ChkPreceeder = False

    End Function

End Class
