' Scans the uppercased SQL in Cleantext for patterns the rule messages treat as costly: NOT IN,
' cursors without hints, functions wrapped around columns, SELECT * and LIKE with a leading
' wildcard. Each finding adds a row of line number and message to dtTextBox, shows that line in
' LblStatus and highlights it through HiLightLineNumber. The RichTextBox1 event handlers keep
' TxtLineNumber showing a zero-based line: the caret's line after a key, the clicked line on mouse
' down, and the first visible line on wheel and scroll. SetReserverdWords builds MarkedTextBox
' from CurrentText by replacing a fixed list of T-SQL keywords with the token RSV.
Imports System.Text.RegularExpressions

Partial Public Class DIABSQLCodeCheck
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Walks the text once with a single index i. At each position the ElseIf chain is tried in
    ''' order and only the first test that matches runs. After a finding, i is moved past the
    ''' matched literal.
    ''' </summary>
    Private Sub ChkRules()

        Dim Point1 As Drawing.Font
        Point1 = RichTextBox1.SelectionFont
        Dim WordLength As Integer
        ' Uppercasing makes every test below case-insensitive, which is why every literal is
        ' written in capitals. WordLength is taken before padding, so no match can start inside
        ' the padding.
        Dim checkingtext As String = Cleantext.ToUpper
        WordLength = checkingtext.Length
        checkingtext &= Space(18)
        Dim linenumber As Integer
        ' Any exception ends the scan at once, and the rows already added to dtTextBox stay.
        Try

            Dim intRowCount As Integer
            ' Every index of the original text is a start position. The text is padded with spaces
            ' past WordLength, so the longest lookahead below stays inside the string.
            For i As Integer = 0 To WordLength - 1 'same idx for comparing
                If checkingtext.Substring(i, 1) = vbLf Then
                    linenumber += 1
                ElseIf checkingtext.Substring(i, 7) = " NOT IN" Then
                    ' Each rule adds a two-column row of line number and message, and every
                    ' message ends with two CRLF pairs.
                    dtTextBox.Rows.Add(linenumber, "  Found ""not in"" in the code, consider using not exists or except, ""not in"" can return invalid results when nulls are present subquery.  " & vbCrLf & vbCrLf)
                    LblStatus.Text = "Checking rules Line: " & linenumber.ToString
                    ' ChkRules runs on the UI thread, so DoEvents lets the form repaint LblStatus
                    ' and handle input between findings.
                    Application.DoEvents()
                    HiLightLineNumber(linenumber, "Yellow")
                    ' 6 plus the loop's own step of 1 makes 7, the length of " NOT IN", so
                    ' scanning resumes just after the N.
                    i += 6
                ElseIf checkingtext.Substring(i, 8) = " CURSOR " Then
                    ' Worked cases: " CURSOR FOR SELECT" is reported. " CURSOR FOR UPDATE" is not.
                    ' " CURSOR LOCAL FOR" is not, because the next three characters are "LOC".
                    ' This read ends at i + 18, the furthest any test reaches.
                    If Not checkingtext.Substring(i + 8, 10) = "FOR UPDATE" Then
                        If checkingtext.Substring(i + 8, 3) = "FOR" Then
                            dtTextBox.Rows.Add(linenumber, "  Found a non-updatable CURSOR with no hints. Consider adding cursor hints like LOCAL or FAST_FORWARD to improve performance. " & vbCrLf & vbCrLf)
                            LblStatus.Text = "Checking rules Line: " & linenumber.ToString
                            Application.DoEvents()
                            HiLightLineNumber(linenumber, "Yellow")
                        End If
                    End If
                    ' This advances 8 whether or not a row was added: the 8 characters of
                    ' " CURSOR ".
                    i += 7
                ElseIf checkingtext.Substring(i, 7) = " UPPER(" Then
                    ' The character right after the parenthesis decides. UPPER(NAME) is reported
                    ' and UPPER('abc') is not.
                    If Not checkingtext.Substring(i + 7, 1) = "'" Then
                        dtTextBox.Rows.Add(linenumber, "  Found ""UPPER"" function in the code. Functions can create table and index scans and are deemed ""NON-SARGABLE"" consider using Sargable operators like: =,>,<,>=,<=,BETWEEN,and LIKE without leading % to improve performance. " & vbCrLf & vbCrLf)
                        LblStatus.Text = "Checking rules Line: " & linenumber.ToString
                        Application.DoEvents()
                        HiLightLineNumber(linenumber, "Yellow")
                    End If
                    ' 6 + 1 = 7, the length of " UPPER(", and this skip happens whether or not a
                    ' row was added.
                    i += 6
                ElseIf checkingtext.Substring(i, 5) = "YEAR(" Then
                    Dim startlvl As Integer
                    Dim count As Integer
                    Dim testrange As String
                    ' This builds the look-back window given to ChkPreceeder. For i > 41 it is the
                    ' 40 characters just before the match, so i = 100 gives indices 60 to 99.
                    ' Otherwise it starts at index 1 and has length i, so i = 10 gives indices 1
                    ' to 10, and i = 0 gives an empty string.
                    If i > 41 Then
                        startlvl = i - 40
                        count = 40
                    Else
                        startlvl = 1
                        count = i

                    End If
                    testrange = checkingtext.Substring(startlvl, count)
                    ' A row is added only when ChkPreceeder returns True for the window. Only then
                    ' is i advanced, so otherwise the scan steps one character into the name.
                    If ChkPreceeder(testrange) Then
                        dtTextBox.Rows.Add(linenumber, "  Found ""YEAR"" function in the code. Functions can create table and index scans and are deemed ""NON-SARGABLE"" consider using a date range instead utilizing complete dates instead to improve performance. " & vbCrLf & vbCrLf)
                        LblStatus.Text = "Checking rules Line: " & linenumber.ToString
                        Application.DoEvents()
                        HiLightLineNumber(linenumber, "Yellow")
                        ' 4 + 1 = 5, the length of "YEAR(".
                        i += 4
                    End If

                ElseIf checkingtext.Substring(i, 6) = "MONTH(" Then
                    Dim startlvl As Integer
                    Dim count As Integer
                    Dim testrange As String
                    ' Uses the same 40-character look-back window as the YEAR( branch.
                    If i > 41 Then
                        startlvl = i - 40
                        count = 40
                    Else
                        startlvl = 1
                        count = i

                    End If
                    testrange = checkingtext.Substring(startlvl, count)
                    If ChkPreceeder(testrange) Then
                        dtTextBox.Rows.Add(linenumber, "  Found ""MONTH"" function in the code. Functions can create table and index scans and are deemed ""NON-SARGABLE"" consider using a date range instead utilizing complete dates instead to improve performance. " & vbCrLf & vbCrLf)
                        LblStatus.Text = "Checking rules Line: " & linenumber.ToString
                        Application.DoEvents()
                        HiLightLineNumber(linenumber, "Yellow")
                        ' 5 + 1 = 6, the length of "MONTH(".
                        i += 5
                    End If
                ElseIf checkingtext.Substring(i, 4) = "DAY(" Then
                    Dim startlvl As Integer
                    Dim count As Integer
                    Dim testrange As String
                    If i > 41 Then
                        startlvl = i - 40
                        count = 40
                    Else
                        startlvl = 1
                        count = i

                    End If
                    testrange = checkingtext.Substring(startlvl, count)
                    If ChkPreceeder(testrange) Then
                        dtTextBox.Rows.Add(linenumber, "  Found ""DAY"" function in the code. Functions can create table and index scans and are deemed ""NON-SARGABLE"" consider using a date range instead utilizing complete dates instead to improve performance. " & vbCrLf & vbCrLf)
                        LblStatus.Text = "Checking rules Line: " & linenumber.ToString
                        Application.DoEvents()
                        HiLightLineNumber(linenumber, "Yellow")
                        ' 3 + 1 = 4, the length of "DAY(".
                        i += 3
                    End If

                ElseIf checkingtext.Substring(i, 9) = "DATEDIFF(" Then
                    Dim startlvl As Integer
                    Dim count As Integer
                    Dim testrange As String
                    If i > 41 Then
                        startlvl = i - 40
                        count = 40
                    Else
                        startlvl = 1
                        count = i

                    End If
                    testrange = checkingtext.Substring(startlvl, count)
                    If ChkPreceeder(testrange) Then
                        dtTextBox.Rows.Add(linenumber, "  Found ""DATEDIFF"" function in the code. Functions can create table and index scans and are deemed ""NON-SARGABLE"" consider using a date range instead utilizing complete dates instead to improve performance. " & vbCrLf & vbCrLf)
                        LblStatus.Text = "Checking rules Line: " & linenumber.ToString
                        Application.DoEvents()
                        HiLightLineNumber(linenumber, "Yellow")
                        ' 8 + 1 = 9, the length of "DATEDIFF(".
                        i += 8
                    End If


                ElseIf checkingtext.Substring(i, 10) = "SUBSTRING(" Then
                    Dim startlvl As Integer
                    Dim count As Integer
                    Dim testrange As String
                    If i > 41 Then
                        startlvl = i - 40
                        count = 40
                    Else
                        startlvl = 1
                        count = i

                    End If
                    testrange = checkingtext.Substring(startlvl, count)
                    ' ChkPreceeder alone decides on the window, just as it does for the date
                    ' functions.
                    If ChkPreceeder(testrange) Then
                        dtTextBox.Rows.Add(linenumber, "  Found ""SUBSTRING"" function in the code. Functions can create table and index scans and are deemed ""NON-SARGABLE"" consider using Sargable operators like: =,>,<,>=,<=,BETWEEN,and LIKE without leading % to improve performance. " & vbCrLf & vbCrLf)
                        LblStatus.Text = "Checking rules Line: " & linenumber.ToString
                        Application.DoEvents()
                        HiLightLineNumber(linenumber, "Yellow")
                        ' 9 + 1 = 10, the length of "SUBSTRING(".
                        i += 9
                    End If

                ElseIf checkingtext.Substring(i, 7) = "ISNULL(" Then
                    Dim startlvl As Integer
                    Dim count As Integer
                    Dim testrange As String
                    If i > 41 Then
                        startlvl = i - 40
                        count = 40
                    Else
                        startlvl = 1
                        count = i

                    End If
                    testrange = checkingtext.Substring(startlvl, count)
                    If ChkPreceeder(testrange) Then
                        dtTextBox.Rows.Add(linenumber, "  Found ""ISNULL"" function in the code. Functions can create table and index scans and are deemed ""NON-SARGABLE"" consider using code like ""OR (mytablecolumn IS NULL)"" to improve performance. " & vbCrLf & vbCrLf)
                        LblStatus.Text = "Checking rules Line: " & linenumber.ToString
                        Application.DoEvents()
                        HiLightLineNumber(linenumber, "Yellow")
                        ' 6 + 1 = 7, the length of "ISNULL(".
                        i += 6
                    End If
                ElseIf checkingtext.Substring(i, 8) = "SELECT *" Then
                    dtTextBox.Rows.Add(linenumber, "  Found ""select * "" in the code, consider using a named column list instead to avoid returning unnecesary rows and improving performance" & vbCrLf & vbCrLf)
                    LblStatus.Text = "Checking rules Line: " & linenumber.ToString
                    Application.DoEvents()
                    HiLightLineNumber(linenumber, "Yellow")
                    ' 7 + 1 = 8, the length of "SELECT *".
                    i += 7
                ElseIf checkingtext.Substring(i, 5) = "LEFT(" Then
                    Dim startlvl As Integer
                    Dim count As Integer
                    Dim testrange As String
                    If i > 41 Then
                        startlvl = i - 40
                        count = 40
                    Else
                        startlvl = 1
                        count = i

                    End If
                    testrange = checkingtext.Substring(startlvl, count)
                    If ChkPreceeder(testrange) Then
                        dtTextBox.Rows.Add(linenumber, "  Found ""LEFT"" function in the code. Functions can create table and index scans and are deemed ""NON-SARGABLE"" consider using Sargable operators like: =,>,<,>=,<=,BETWEEN,and LIKE without leading % to improve performance. " & vbCrLf & vbCrLf)
                        LblStatus.Text = "Checking rules Line: " & linenumber.ToString
                        Application.DoEvents()
                        HiLightLineNumber(linenumber, "Yellow")
                        ' 4 + 1 = 5, the length of "LEFT(".
                        i += 4
                    End If
                ElseIf checkingtext.Substring(i, 6) = "RIGHT(" Then
                    Dim startlvl As Integer
                    Dim count As Integer
                    Dim testrange As String
                    If i > 41 Then
                        startlvl = i - 40
                        count = 40
                    Else
                        startlvl = 1
                        count = i

                    End If
                    testrange = checkingtext.Substring(startlvl, count)
                    If ChkPreceeder(testrange) Then
                        dtTextBox.Rows.Add(linenumber, "  Found ""RIGHT"" function in the code. Functions can create table and index scans and are deemed ""NON-SARGABLE"" consider using Sargable operators like: =,>,<,>=,<=,BETWEEN,and LIKE without leading % to improve performance. " & vbCrLf & vbCrLf)
                        LblStatus.Text = "Checking rules Line: " & linenumber.ToString
                        Application.DoEvents()
                        HiLightLineNumber(linenumber, "Yellow")
                        ' 5 + 1 = 6, the length of "RIGHT(".
                        i += 5
                    End If
                ElseIf checkingtext.Substring(i, 4) = "SUM(" Then
                    Dim startlvl As Integer
                    Dim count As Integer
                    Dim testrange As String
                    If i > 41 Then
                        startlvl = i - 40
                        count = 40
                    Else
                        startlvl = 1
                        count = i
                    End If
                    testrange = checkingtext.Substring(startlvl, count)
                    If ChkPreceeder(testrange) Then
                        dtTextBox.Rows.Add(linenumber, "  Found ""SUM"" function in the code. Functions can create table and index scans and are deemed ""NON-SARGABLE"" consider replacing the sum with a calculated value or indexed view containing the sum to improve performance. " & vbCrLf & vbCrLf)
                        LblStatus.Text = "Checking rules Line: " & linenumber.ToString
                        Application.DoEvents()
                        HiLightLineNumber(linenumber, "Yellow")
                        i += 3
                    End If

                ElseIf checkingtext.Substring(i, 7) = "LIKE '%" Then
                    dtTextBox.Rows.Add(linenumber, "  Found ""LIKE with leading wildcard %"" in the code. Functions can create table and index scans and are deemed ""NON-SARGABLE"" consider using Sargable operators like: =,>,<,>=,<=,BETWEEN,and LIKE without leading % to improve performance. " & vbCrLf & vbCrLf)
                    LblStatus.Text = "Checking rules Line: " & linenumber.ToString
                    Application.DoEvents()
                    HiLightLineNumber(linenumber, "Yellow")
                    ' 6 + 1 = 7, the length of "LIKE '%".
                    i += 6
                ElseIf checkingtext.Substring(i, 9) = "DATEPART(" Then
                    Dim startlvl As Integer
                    Dim count As Integer
                    Dim testrange As String
                    If i > 41 Then
                        startlvl = i - 40
                        count = 40
                    Else
                        startlvl = 1
                        count = i

                    End If
                    testrange = checkingtext.Substring(startlvl, count)
                    If ChkPreceeder(testrange) Then
                        dtTextBox.Rows.Add(linenumber, "  Found ""DATEPART"" function in the code. Functions can create table and index scans and are deemed ""NON-SARGABLE"" consider using a date range instead utilizing complete dates instead to improve performance. " & vbCrLf & vbCrLf)
                        LblStatus.Text = "Checking rules Line: " & linenumber.ToString
                        Application.DoEvents()
                        HiLightLineNumber(linenumber, "Yellow")
                        ' 8 + 1 = 9, the length of "DATEPART(".
                        i += 8
                    End If


                End If
            Next
        Catch
        End Try
    End Sub

    '************************************************************
    ' Update the label with the current line numbers
    '************************************************************
    Private Sub updateNumberLabel()

        Dim intFirstIndex As Integer
        Dim intFirstLine As Integer
        Dim intLastIndex As Integer
        Dim intLastLine As Integer
        ' Point is a structure, so pntTopLeft starts at (0,0), the top-left of the control's
        ' client area. The first lookup therefore returns the first visible character.
        Dim pntTopLeft As Point

        ' Any exception here leaves TxtLineNumber as it was.
        Try
            ' Get the first visible char index
            intFirstIndex = RichTextBox1.GetCharIndexFromPosition(pntTopLeft)

            ' The number of the line
            intFirstLine = RichTextBox1.GetLineFromCharIndex(intFirstIndex)

            ' Get the last visible char position
            pntTopLeft.X = ClientRectangle.Width
            pntTopLeft.Y = ClientRectangle.Height

            ' And in turn the line number
            intLastIndex = RichTextBox1.GetCharIndexFromPosition(pntTopLeft)
            intLastLine = RichTextBox1.GetLineFromCharIndex(intLastIndex)

            pntTopLeft = RichTextBox1.GetPositionFromCharIndex(intLastIndex)

            ' Update the line number
            TxtLineNumber.Text = intFirstLine
        Catch
        End Try
    End Sub

    '************************************************************
    ' Show the line of the caret after a key press
    '************************************************************
    Private Sub RichTextBox1_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) _
        Handles RichTextBox1.KeyUp

        ' With no selection SelectionStart is the caret index. With a selection it is the
        ' selection's start, so the line shown is where the selection begins.
        Dim intIndex As Integer = RichTextBox1.SelectionStart
        ' GetLineFromCharIndex is zero-based and counts the lines as the control lays them out, so
        ' the first line shows 0.
        Dim intLine As Integer = RichTextBox1.GetLineFromCharIndex(intIndex)

        ' The Integer is converted implicitly to its decimal string for Text.
        TxtLineNumber.Text = intLine


    End Sub

    '************************************************************
    ' Same stuff as above for the mouse events
    '************************************************************
    Private Sub RichTextBox1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) _
        Handles RichTextBox1.MouseDown

        ' GetCharIndexFromPosition returns the character nearest the point, so a click past the
        ' end of a line still resolves to that line.
        Dim intIndex As Integer = RichTextBox1.GetCharIndexFromPosition(New Point(e.X, e.Y))
        Dim intLine As Integer = RichTextBox1.GetLineFromCharIndex(intIndex)

        TxtLineNumber.Text = intLine

    End Sub

    '************************************************************
    ' Show the first visible line after the mouse wheel scrolls
    '************************************************************
    Private Sub RichTextBox1_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) _
            Handles RichTextBox1.MouseWheel


        Dim intFirstIndex As Integer
        Dim intFirstLine As Integer
        Dim intLastIndex As Integer
        Dim intLastLine As Integer
        ' Follows the same steps as updateNumberLabel. The lookup at (0,0) gives the first visible
        ' character, which decides the line shown.
        Dim pntTopLeft As New Point(0, 0)
        ' Get the first visible char index
        intFirstIndex = RichTextBox1.GetCharIndexFromPosition(pntTopLeft)

        ' The number of the line
        intFirstLine = RichTextBox1.GetLineFromCharIndex(intFirstIndex)

        ' Get the last visible char position
        pntTopLeft.X = ClientRectangle.Width
        pntTopLeft.Y = ClientRectangle.Height

        ' And in turn the line number
        intLastIndex = RichTextBox1.GetCharIndexFromPosition(pntTopLeft)
        intLastLine = RichTextBox1.GetLineFromCharIndex(intLastIndex)

        pntTopLeft = RichTextBox1.GetPositionFromCharIndex(intLastIndex)

        TxtLineNumber.Text = intFirstLine

    End Sub

    '************************************************************
    ' Not all the VScroll events will trigger the above 
    ' MouseWheel or KeyUp events ... so handle ALL possible 
    ' scrolling!
    '************************************************************
    Private Sub RichTextBox1_VScroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles RichTextBox1.VScroll
        ' Routing every scrollbar move through updateNumberLabel means dragging or clicking the
        ' scrollbar updates TxtLineNumber too, not only the wheel and keys.
        updateNumberLabel()
    End Sub

    '************************************************************
    ' Mark the reserved words with RSV
    '************************************************************
    Private Sub SetReserverdWords()
        ' Each Regex.Replace returns a new string that feeds the next call, so the order of the
        ' patterns matters. Once a word has become RSV, no later pattern sees it.
        MarkedTextBox = CurrentText
        ' If CurrentText is Nothing, Regex.Replace throws ArgumentNullException, which is caught
        ' here, and MarkedTextBox stays Nothing. A failure part way through leaves the
        ' replacements done so far.
        Try
            MarkedTextBox = CurrentText
            ' The nine BEGIN patterns pair space, line feed and tab on each side. The delimiters
            ' are written back and RSV keeps a trailing space, so " BEGIN " (7 characters) becomes
            ' " RSV " (5). Offsets in MarkedTextBox therefore no longer line up with CurrentText.
            MarkedTextBox = Regex.Replace(MarkedTextBox, " BEGIN ", " RSV ", RegexOptions.IgnoreCase)
            ' " BEGIN" plus a line feed (7 characters) becomes " RSV " plus a line feed (6), so
            ' even this form shifts later offsets by one.
            MarkedTextBox = Regex.Replace(MarkedTextBox, " BEGIN" & vbLf, " RSV " & vbLf, RegexOptions.IgnoreCase)
            MarkedTextBox = Regex.Replace(MarkedTextBox, " BEGIN" & vbTab, " RSV " & vbTab, RegexOptions.IgnoreCase)
            ' A BEGIN at the very start of the text has no delimiter before it, so none of the
            ' nine BEGIN patterns matches it.
            MarkedTextBox = Regex.Replace(MarkedTextBox, vbLf & "BEGIN ", vbLf & "RSV ", RegexOptions.IgnoreCase)
            MarkedTextBox = Regex.Replace(MarkedTextBox, vbLf & "BEGIN" & vbTab, vbLf & "RSV " & vbTab, RegexOptions.IgnoreCase)
            MarkedTextBox = Regex.Replace(MarkedTextBox, vbLf & "BEGIN" & vbLf, vbLf & "RSV " & vbLf, RegexOptions.IgnoreCase)
            ' Matches never overlap and the delimiters are consumed. In " BEGIN BEGIN ", the
            ' shared space goes to the first match, so this pass leaves the second BEGIN without a
            ' leading delimiter.
            MarkedTextBox = Regex.Replace(MarkedTextBox, vbTab & "BEGIN ", vbTab & "RSV ", RegexOptions.IgnoreCase)
            MarkedTextBox = Regex.Replace(MarkedTextBox, vbTab & "BEGIN" & vbLf, vbTab & "RSV " & vbLf, RegexOptions.IgnoreCase)
            MarkedTextBox = Regex.Replace(MarkedTextBox, vbTab & "BEGIN" & vbTab, vbTab & "RSV " & vbTab, RegexOptions.IgnoreCase)
            ' These words need a word boundary before them and a trailing space, which is written
            ' back after RSV. Once a word has become RSV, later patterns no longer see it.
            MarkedTextBox = Regex.Replace(MarkedTextBox, "\bALTER ", "RSV ", RegexOptions.IgnoreCase)
            MarkedTextBox = Regex.Replace(MarkedTextBox, "\bFETCH ", "RSV ", RegexOptions.IgnoreCase)
            MarkedTextBox = Regex.Replace(MarkedTextBox, "\bWHILE ", "RSV ", RegexOptions.IgnoreCase)
            MarkedTextBox = Regex.Replace(MarkedTextBox, "\bCLOSE ", "RSV ", RegexOptions.IgnoreCase)
            MarkedTextBox = Regex.Replace(MarkedTextBox, "\bCREATE ", "RSV ", RegexOptions.IgnoreCase)
            MarkedTextBox = Regex.Replace(MarkedTextBox, "\bCURSOR ", "RSV ", RegexOptions.IgnoreCase)
            MarkedTextBox = Regex.Replace(MarkedTextBox, "\bDELETE ", "RSV ", RegexOptions.IgnoreCase)
            MarkedTextBox = Regex.Replace(MarkedTextBox, "\bDECLARE ", "RSV ", RegexOptions.IgnoreCase)
            MarkedTextBox = Regex.Replace(MarkedTextBox, "\bINSERT ", "RSV ", RegexOptions.IgnoreCase)
            ' This also replaces the UPDATE in "FOR UPDATE ", because the space before it gives a
            ' word boundary.
            MarkedTextBox = Regex.Replace(MarkedTextBox, "\bUPDATE ", "RSV ", RegexOptions.IgnoreCase)
            MarkedTextBox = Regex.Replace(MarkedTextBox, "\bOPEN ", "RSV ", RegexOptions.IgnoreCase)
            MarkedTextBox = Regex.Replace(MarkedTextBox, "\bDROP ", "RSV ", RegexOptions.IgnoreCase)
            MarkedTextBox = Regex.Replace(MarkedTextBox, "\bSET ", "RSV ", RegexOptions.IgnoreCase)
            ' "\bIF " needs the trailing space, so IF followed directly by a parenthesis, as in
            ' "IF(", is not replaced.
            MarkedTextBox = Regex.Replace(MarkedTextBox, "\bIF ", "RSV ", RegexOptions.IgnoreCase)
            MarkedTextBox = Regex.Replace(MarkedTextBox, "\bUNION ", "RSV ", RegexOptions.IgnoreCase)
            ' "\bEXEC " matches only the short spelling followed by a space. Longer words that
            ' begin with EXEC have a letter after EXEC, not a space.
            MarkedTextBox = Regex.Replace(MarkedTextBox, "\bEXEC ", "RSV ", RegexOptions.IgnoreCase)

            MarkedTextBox = Regex.Replace(MarkedTextBox, "BEGIN^", "RSV^", RegexOptions.IgnoreCase)
            MarkedTextBox = Regex.Replace(MarkedTextBox, "ALTER^", "RSV^", RegexOptions.IgnoreCase)
            MarkedTextBox = Regex.Replace(MarkedTextBox, "FETCH^", "RSV^", RegexOptions.IgnoreCase)
            MarkedTextBox = Regex.Replace(MarkedTextBox, "WHILE^", "RSV^", RegexOptions.IgnoreCase)
            MarkedTextBox = Regex.Replace(MarkedTextBox, "CLOSE^", "RSV^", RegexOptions.IgnoreCase)
            MarkedTextBox = Regex.Replace(MarkedTextBox, "CREATE^", "RSV^", RegexOptions.IgnoreCase)
            MarkedTextBox = Regex.Replace(MarkedTextBox, "CURSOR^", "RSV^", RegexOptions.IgnoreCase)
            MarkedTextBox = Regex.Replace(MarkedTextBox, "DELETE^", "RSV^", RegexOptions.IgnoreCase)
            MarkedTextBox = Regex.Replace(MarkedTextBox, "DECLARE^", "RSV^", RegexOptions.IgnoreCase)
            MarkedTextBox = Regex.Replace(MarkedTextBox, "INSERT^", "RSV^", RegexOptions.IgnoreCase)
            MarkedTextBox = Regex.Replace(MarkedTextBox, "UPDATE^", "RSV^", RegexOptions.IgnoreCase)
            MarkedTextBox = Regex.Replace(MarkedTextBox, "OPEN^", "RSV^", RegexOptions.IgnoreCase)
            MarkedTextBox = Regex.Replace(MarkedTextBox, "DROP^", "RSV^", RegexOptions.IgnoreCase)
            MarkedTextBox = Regex.Replace(MarkedTextBox, "SET^", "RSV^", RegexOptions.IgnoreCase)
            MarkedTextBox = Regex.Replace(MarkedTextBox, "IF^", "RSV^", RegexOptions.IgnoreCase)
            MarkedTextBox = Regex.Replace(MarkedTextBox, "UNION^", "RSV^", RegexOptions.IgnoreCase)
            MarkedTextBox = Regex.Replace(MarkedTextBox, "EXEC^", "RSV^ ", RegexOptions.IgnoreCase)

        Catch
        End Try

    End Sub


End Class
