' Works out the broad data type of each operand in a SQL statement by looking it up in the form's
' shared arrays: Table_Names_Array holds table name, alias and line number, Columns_Array holds
' table, column and type, and Variable_Array holds variable name, type and line.
' SetSelectReservedWords first rewrites SQL keywords to an RSV marker, so the token after each
' keyword can be picked out for checking. The Find_ functions then resolve a token in different
' ways: as a literal, as a declared variable, through a table alias, from the nearest preceding
' table, or by a column-name search. Every path maps raw SQL type names through get_var_type to
' NUMERIC, BIT, DATETIME, CHARACTER or UNICODE, so types from different sources can be compared.
' Lookup failures come back as an empty string, or "NF" for literals, rather than as exceptions.
Option Explicit On

Partial Public Class DIABSQLCodeCheck
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs a fixed series of case-insensitive replacements, one keyword at a time, so later passes
    ''' see the output of earlier ones. For example, "SELECT a FROM t WHERE x = 1 AND y = 2" becomes
    ''' "SELECT a FROM t RSV x = 1 RSV y = 2". SELECT and FROM are not in the list, so they stay as
    ''' they are.
    ''' </summary>
    Private Function SetSelectReservedWords(ByVal textin As String) As String
        'This procedure will take a SQL select statement as a string and place "RSV" in front of all reserved  Select Statement words. 
        'This is done so that any object on the line that follows a reserved word can be staged for table and field checking.
        Try
            'Mark Spaces
            textin = System.Text.RegularExpressions.Regex.Replace(textin, " WHERE ", " RSV ", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
            ' Runs after the space-bounded pass and also replaces " WHERE" when any character
            ' other than a space follows it, so " WHERE(" becomes " RSV (".
            textin = System.Text.RegularExpressions.Regex.Replace(textin, " WHERE", " RSV ", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
            textin = System.Text.RegularExpressions.Regex.Replace(textin, " INNER ", " RSV ", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
            textin = System.Text.RegularExpressions.Regex.Replace(textin, " LEFT ", " RSV ", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
            textin = System.Text.RegularExpressions.Regex.Replace(textin, " AND ", " RSV ", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
            textin = System.Text.RegularExpressions.Regex.Replace(textin, " CASE ", " RSV ", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
            textin = System.Text.RegularExpressions.Regex.Replace(textin, " OR ", " RSV ", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
            textin = System.Text.RegularExpressions.Regex.Replace(textin, " ON ", " RSV ", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
            textin = System.Text.RegularExpressions.Regex.Replace(textin, " HAVING ", " RSV ", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
            textin = System.Text.RegularExpressions.Regex.Replace(textin, " ORDER ", " RSV ", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
            textin = System.Text.RegularExpressions.Regex.Replace(textin, " JOIN ", " RSV ", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
            textin = System.Text.RegularExpressions.Regex.Replace(textin, " INTO ", " RSV ", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
            textin = System.Text.RegularExpressions.Regex.Replace(textin, " UNION ", " RSV ", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
            textin = System.Text.RegularExpressions.Regex.Replace(textin, " END ", " RSV ", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
            textin = System.Text.RegularExpressions.Regex.Replace(textin, " WHEN ", " RSV ", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
            textin = System.Text.RegularExpressions.Regex.Replace(textin, " THEN ", " RSV ", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
            ' This is a plain string replacement, not a regex, so a comment start touching other
            ' text is marked too: "x--note" becomes "xRSV note".
            textin = textin.Replace("--", "RSV ")
            textin = textin.Replace("/*", "RSV ")
            textin = textin.Replace("*/", "RSV ")

            'Mark NewLines
            textin = System.Text.RegularExpressions.Regex.Replace(textin, Constants.vbLf & "WHERE", Constants.vbLf & "RSV ", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
            textin = System.Text.RegularExpressions.Regex.Replace(textin, Constants.vbLf & "INNER ", Constants.vbLf & "RSV ", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
            textin = System.Text.RegularExpressions.Regex.Replace(textin, Constants.vbLf & "LEFT ", Constants.vbLf & "RSV ", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
            textin = System.Text.RegularExpressions.Regex.Replace(textin, Constants.vbLf & "AND ", Constants.vbLf & "RSV ", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
            textin = System.Text.RegularExpressions.Regex.Replace(textin, Constants.vbLf & "CASE ", Constants.vbLf & "RSV ", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
            textin = System.Text.RegularExpressions.Regex.Replace(textin, Constants.vbLf & "OR ", Constants.vbLf & "RSV ", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
            textin = System.Text.RegularExpressions.Regex.Replace(textin, Constants.vbLf & "ON ", Constants.vbLf & "RSV ", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
            textin = System.Text.RegularExpressions.Regex.Replace(textin, Constants.vbLf & "HAVING ", Constants.vbLf & "RSV ", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
            textin = System.Text.RegularExpressions.Regex.Replace(textin, Constants.vbLf & "ORDER ", Constants.vbLf & "RSV ", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
            textin = System.Text.RegularExpressions.Regex.Replace(textin, Constants.vbLf & "JOIN ", Constants.vbLf & "RSV ", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
            textin = System.Text.RegularExpressions.Regex.Replace(textin, Constants.vbLf & "INTO ", Constants.vbLf & "RSV ", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
            textin = System.Text.RegularExpressions.Regex.Replace(textin, Constants.vbLf & "UNION ", Constants.vbLf & "RSV ", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
            textin = System.Text.RegularExpressions.Regex.Replace(textin, Constants.vbLf & "END ", Constants.vbLf & "RSV ", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
            textin = System.Text.RegularExpressions.Regex.Replace(textin, Constants.vbLf & "WHEN ", Constants.vbLf & "RSV ", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
            textin = System.Text.RegularExpressions.Regex.Replace(textin, Constants.vbLf & "THEN ", Constants.vbLf & "RSV ", System.Text.RegularExpressions.RegexOptions.IgnoreCase)


            'Mark Tabs
            textin = System.Text.RegularExpressions.Regex.Replace(textin, Constants.vbTab & "WHERE\b", " RSV ", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
            textin = System.Text.RegularExpressions.Regex.Replace(textin, Constants.vbTab & "INNER\b", " RSV ", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
            textin = System.Text.RegularExpressions.Regex.Replace(textin, Constants.vbTab & "LEFT\b", " RSV ", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
            textin = System.Text.RegularExpressions.Regex.Replace(textin, Constants.vbTab & "AND\b", " RSV ", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
            textin = System.Text.RegularExpressions.Regex.Replace(textin, Constants.vbTab & "CASE\b", " RSV ", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
            textin = System.Text.RegularExpressions.Regex.Replace(textin, Constants.vbTab & "OR\b", " RSV ", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
            textin = System.Text.RegularExpressions.Regex.Replace(textin, Constants.vbTab & "ON\b", " RSV ", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
            textin = System.Text.RegularExpressions.Regex.Replace(textin, Constants.vbTab & "HAVING\b", " RSV ", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
            textin = System.Text.RegularExpressions.Regex.Replace(textin, Constants.vbTab & "ORDER\b", " RSV ", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
            textin = System.Text.RegularExpressions.Regex.Replace(textin, Constants.vbTab & "JOIN\b", " RSV ", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
            textin = System.Text.RegularExpressions.Regex.Replace(textin, Constants.vbTab & "INTO\b", " RSV ", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
            textin = System.Text.RegularExpressions.Regex.Replace(textin, Constants.vbTab & "UNION\b", " RSV ", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
            textin = System.Text.RegularExpressions.Regex.Replace(textin, Constants.vbTab & "END\b", " RSV ", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
            textin = System.Text.RegularExpressions.Regex.Replace(textin, Constants.vbTab & "WHEN\b", " RSV ", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
            textin = System.Text.RegularExpressions.Regex.Replace(textin, Constants.vbTab & "THEN\b", " RSV ", System.Text.RegularExpressions.RegexOptions.IgnoreCase)

            'Mark Brackets
            textin = System.Text.RegularExpressions.Regex.Replace(textin, "WHERE\^", " RSV ^", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
            textin = System.Text.RegularExpressions.Regex.Replace(textin, " WHERE\^", " RSV ^", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
            textin = System.Text.RegularExpressions.Regex.Replace(textin, " INNER\^", " RSV ^", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
            textin = System.Text.RegularExpressions.Regex.Replace(textin, " LEFT\^", " RSV ^", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
            textin = System.Text.RegularExpressions.Regex.Replace(textin, " AND\^", " RSV ^", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
            textin = System.Text.RegularExpressions.Regex.Replace(textin, " CASE\^", " RSV ^", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
            textin = System.Text.RegularExpressions.Regex.Replace(textin, " OR\^", " RSV ^", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
            textin = System.Text.RegularExpressions.Regex.Replace(textin, " ON\^", " RSV ^", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
            textin = System.Text.RegularExpressions.Regex.Replace(textin, " HAVING\^", " RSV ^", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
            textin = System.Text.RegularExpressions.Regex.Replace(textin, " ORDER\^", " RSV ^", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
            textin = System.Text.RegularExpressions.Regex.Replace(textin, " JOIN\^", " RSV ^", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
            textin = System.Text.RegularExpressions.Regex.Replace(textin, " INTO\^", " RSV ^", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
            textin = System.Text.RegularExpressions.Regex.Replace(textin, " UNION\^", " RSV ^", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
            textin = System.Text.RegularExpressions.Regex.Replace(textin, " END\^", " RSV ^", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
            textin = System.Text.RegularExpressions.Regex.Replace(textin, " WHEN\^", " RSV ^", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
            textin = System.Text.RegularExpressions.Regex.Replace(textin, " THEN\^", " RSV ^", System.Text.RegularExpressions.RegexOptions.IgnoreCase)

            textin = textin.Replace(Constants.vbTab & "--", "RSV ")

            SetSelectReservedWords = textin

        Catch ex As System.Exception
            ' On any exception the text is returned with whichever replacements had already
            ' finished.
            SetSelectReservedWords = textin
        End Try
    End Function

    ''' <summary>
    ''' Finds the type of an unqualified column by searching the tables declared up to linenumber,
    ''' starting with the nearest preceding one and moving back to the first. On success it also
    ''' sets the class-level TableName to the matched table. On failure it returns "" and leaves
    ''' TableName empty.
    ''' </summary>
    Private Function Find_Col_Type_using_nearest_Table(ByVal linenumber As Short, ByVal [var] As String) As String
        Dim dotpos As Integer
        Dim lastdot As Integer
        Try
            Dim Found_Table_Name As String = ""
            Dim Found_Database_Name As String
            Dim Found_Field_Name As String
            ' TableName is reset up front so that a caller never sees a table left over from an
            ' earlier lookup when no match is found.
            TableName = ""
            Dim Nearest_Value As Integer = 0
            Find_Col_Type_using_nearest_Table = ""
            Dim Nearest_ID_p1 As Integer
            Dim Nearest_ID As Integer
            For counter = 0 To 250
                If CDbl(Table_Names_Array(counter, 2)) > Nearest_Value Then
                    Nearest_Value = CInt(Table_Names_Array(counter, 2))
                    Nearest_ID = counter
                End If
                'Check the value of the counter, if it is 0 then assume that the table name did not contain a linenumber
                If Table_Names_Array(counter, 2) = "" Then
                    If CDbl(counter) > 0 Then
                        Nearest_ID_p1 = Nearest_ID
                        Exit For
                    End If
                Else
                    ' When the very first entry is already past linenumber, Nearest_ID is 0 and
                    ' the search starts at entry 0 instead of going negative.
                    If CDbl(Table_Names_Array(counter, 2)) > linenumber Then
                        If CDbl(Nearest_ID) > 0 Then
                            Nearest_ID_p1 = Nearest_ID - 1
                        Else
                            Nearest_ID_p1 = Nearest_ID
                        End If
                        Exit For
                    End If
                End If
                ' An empty table name marks the end of the filled entries. Reaching it before a
                ' stopping line is found returns "" without searching any columns.
                If Table_Names_Array(counter, 0) = "" Then
                    Exit Function
                End If
            Next
            'Find the table name for the references table alias
            For TableCounter = Nearest_ID_p1 To 0 Step -1
                Found_Table_Name = Table_Names_Array(TableCounter, 0)
                ' Keeps only the part after the last dot as the table name. For example,
                ' "db.dbo.[Orders]" has its first dot at 2 and last dot at 6, giving "[Orders]"
                ' and then "Orders" once the brackets are stripped.
                dotpos = Found_Table_Name.IndexOf(".")
                If dotpos <> -1 Then
                    lastdot = Found_Table_Name.LastIndexOf(".")
                    If dotpos <> lastdot Then
                        Found_Database_Name = Found_Table_Name.Substring(0, dotpos)
                        Found_Table_Name = Found_Table_Name.Substring(lastdot + 1)
                    Else
                        Found_Database_Name = CboDatabase.Text
                        Found_Table_Name = Found_Table_Name.Substring(lastdot + 1)
                    End If
                Else
                    Found_Database_Name = CboDatabase.Text
                End If
                [var] = [var].Replace("]", "")
                [var] = [var].Replace("[", "")
                Found_Table_Name = Found_Table_Name.Replace("[", "")
                Found_Table_Name = Found_Table_Name.Replace("]", "")
                ' Columns_Array is scanned until a row has both table and column empty. Both names
                ' are compared in upper case, so the match does not depend on letter case.
                For ColumnCounter = 0 To 999
                    'Test for exit condition
                    If Columns_Array(ColumnCounter, 0) = "" And Columns_Array(ColumnCounter, 1) = "" Then
                        Exit For
                    End If
                    If UCase(Columns_Array(ColumnCounter, 0)) = Found_Table_Name.ToUpper And UCase(Columns_Array(ColumnCounter, 1)) = [var].ToUpper Then
                        Find_Col_Type_using_nearest_Table = UCase(Columns_Array(ColumnCounter, 2))
                        Find_Col_Type_using_nearest_Table = get_var_type(Find_Col_Type_using_nearest_Table)
                        ' Callers can read TableName afterwards to learn which table supplied the
                        ' type.
                        TableName = Found_Table_Name
                        Exit Function
                    End If
                Next
            Next
        Catch ex As Exception
            Find_Col_Type_using_nearest_Table = ""
        End Try
    End Function
    Private Function Find_Table_in_Qualified_name(ByVal linenumber As Short, ByVal [var] As String) As String

        Dim lastdot As Integer
        Dim dotpos As Integer

        Try
            Dim Found_Table_Name As String = ""
            Dim Nearest_Qualified_Name As String = ""
            Find_Table_in_Qualified_name = ""
            For counter = 0 To 250
                'Check the value of the counter, if it is 0 then assume that the table name did not contain a linenumber
                If Table_Names_Array(counter, 2) = "" Then
                    If CDbl(counter) > 0 Then
                        Nearest_Qualified_Name = Table_Names_Array(counter - 1, 0)
                        Exit For
                    End If
                Else
                    If CDbl(Table_Names_Array(counter, 2)) > linenumber Then
                        Nearest_Qualified_Name = Table_Names_Array(counter - 1, 0)
                        Exit For
                    End If
                End If
                ' An empty name before any stopping line ends the function with "".
                If Table_Names_Array(counter, 0) = "" Then
                    Exit Function
                End If
            Next
            ' Only the segment after the last dot is kept, so "db.dbo.[T]" becomes "[T]" and then
            ' "T".
            dotpos = Nearest_Qualified_Name.IndexOf(".")
            If dotpos <> -1 Then
                lastdot = Nearest_Qualified_Name.LastIndexOf(".")
                Nearest_Qualified_Name = Nearest_Qualified_Name.Substring(lastdot + 1)
            End If
            Nearest_Qualified_Name = Nearest_Qualified_Name.Replace("[", "")
            Nearest_Qualified_Name = Nearest_Qualified_Name.Replace("]", "")
            Find_Table_in_Qualified_name = Nearest_Qualified_Name
        Catch ex As Exception
            Find_Table_in_Qualified_name = ""
        End Try
    End Function
    ''' <summary>
    ''' Splits var at its first dot into an alias or table prefix and a column part. It returns the
    ''' upper-cased full table name of the matching entry declared on or before LineNumber. A var
    ''' with no dot makes Substring fail, and the Catch then returns "".
    ''' </summary>
    Private Function Find_Table_using_Alias(ByVal [var] As String, ByVal LineNumber As Integer) As String
        'Try and find the table name for the column using the table alias, there are two parts to this, the first part is the alias 
        'identification and the next is the search of the column in the table.
        Try

            Dim DotPosition As Short
            DotPosition = CShort([var].IndexOf("."))
            Find_Table_using_Alias = ""
            Dim TableAlias As String = [var].Substring(0, CInt(DotPosition))
            Dim ColumnName As String = [var].Substring(DotPosition + 1)
            ColumnName = ColumnName.Replace("]", "")
            ColumnName = ColumnName.Replace("[", "")
            For C = 0 To 250
                If Table_Names_Array(C, 0) = "" Then
                    Exit For
                End If
                'Check that the Table alias or the table name is present in the array and that was identifed before this point
                If UCase(Table_Names_Array(C, 1)) = TableAlias.ToUpper Or UCase(Table_Names_Array(C, 0)) = TableAlias.ToUpper Then
                    'Check the linenumber contained in the array for the total table name, if before current linenumber then include it as part of the search. (Yes I know it's a double test!)
                    If LineNumber >= CDbl(Table_Names_Array(C, 2)) Then
                        ' The loop does not exit on a match, so the last qualifying entry in array
                        ' order is the one returned.
                        Find_Table_using_Alias = UCase(Table_Names_Array(C, 0))
                    End If
                End If
            Next
        Catch ex As Exception
            Find_Table_using_Alias = ""
        End Try
    End Function
    ''' <summary>
    ''' Reduces tableName to the part after its last dot and returns the simplified type of the
    ''' first column row matching both table and column. The comparison does not upper-case
    ''' tableName or var, so both must already be in upper case, as Find_Table_using_Alias returns
    ''' them. If there is no match, the result is "".
    ''' </summary>
    Private Function Find_Col_Type_using_table_and_column(ByVal [var] As String, ByVal tableName As String) As String
        'Use Var and tablename to find the type of datafile it is.

        Try
            Dim dotpos As Short
            dotpos = CShort(tableName.LastIndexOf("."))
            Find_Col_Type_using_table_and_column = ""
            Dim Column_Type As String = ""

            If dotpos <> -1 Then
                tableName = tableName.Substring(dotpos + 1)
            End If
            [var] = [var].Replace("]", "")
            [var] = [var].Replace("[", "")
            For C = 0 To 999
                If Columns_Array(C, 1) = "" Then
                    Exit For
                End If
                ' The scan stops at the first row with an empty column name, which marks the end
                ' of the filled rows.
                If UCase(Columns_Array(C, 0)) = tableName And UCase(Columns_Array(C, 1)) = [var] Then
                    Column_Type = UCase(Columns_Array(C, 2))
                    Column_Type = get_var_type(Column_Type)
                    Exit For
                End If
            Next
            Return Column_Type
        Catch ex As Exception
            Find_Col_Type_using_table_and_column = ""
        End Try

    End Function
    ''' <summary>
    ''' Returns the simplified type of the first column anywhere in Columns_Array whose name equals
    ''' var, whatever its table. When several tables share a column name, the earliest row decides.
    ''' var must already be in upper case, and the result is "" when nothing matches.
    ''' </summary>
    Private Function Find_Col_Type_using_generic_search(ByVal [var] As String) As String
        'Generic search, no table name to work from.
        Try
            Dim Column_Type As String = ""
            For C = 0 To 1000
                If Columns_Array(C, 1) = "" Then
                    Exit For
                End If
                If UCase(Columns_Array(C, 1)) = [var] Then
                    Column_Type = UCase(Columns_Array(C, 2))
                    Column_Type = get_var_type(Column_Type)
                    Exit For
                End If
            Next
            Return Column_Type
        Catch ex As Exception
            Find_Col_Type_using_generic_search = ""
        End Try
    End Function
    ''' <summary>
    ''' Looks var up among the declared variables, with semicolons removed and var expected in upper
    ''' case. It returns the simplified type of the last matching declaration made at or before
    ''' LineNumber, or "" if there is none.
    ''' </summary>
    Private Function Find_Col_Type_as_variable(ByVal [var] As String, ByVal LineNumber As Integer) As String
        Dim Column_Type As String = ""
        [var] = [var].Replace(";", "")
        'Try and find the Variable and it's type

        Try
            For C = 0 To 1000
                If Variable_Array(C, 0) = "" Then 'No Variables found in the Array
                    Exit For
                End If
                ' The scan stops at the first variable declared after LineNumber, so a variable
                ' declared later in the script is not used.
                If Variable_Array(C, 2) > LineNumber Then
                    Exit For
                End If

                ' There is no exit on a match, so a later redeclaration before LineNumber
                ' overrides an earlier one.
                If UCase(Variable_Array(C, 0)) = [var] Then
                    Column_Type = UCase(Variable_Array(C, 1))
                End If
            Next
            ' When no variable matched, Column_Type is still "", and get_var_type returns it
            ' unchanged.
            Column_Type = get_var_type(Column_Type)
            Return Column_Type
        Catch ex As Exception
            Return Column_Type
        End Try
    End Function
    ''' <summary>
    ''' Classifies a literal token using the same category names that get_var_type produces, and
    ''' returns "NF" when the token is not recognised. The tests run in order, and the first one
    ''' that passes decides the result.
    ''' </summary>
    Private Function Find_Col_Type_as_Hardcode(ByVal [var] As String) As String
        'For now I am only going to try and identify numbers or dates, reason being is that on many occassions the logic
        'is not clear and difficult to follow!
        Try
            ' Measures the distance between the first and last slash, falling back to dashes when
            ' that distance is not 3. In "'01/02/2020'" the slashes are at 3 and 6, giving 3. In
            ' "'2020-01-02'" the dashes are at 5 and 8, also giving 3. A token with no separator
            ' gives -1 minus -1, which is 0.
            Dim Dim_Position As Integer = [var].LastIndexOf("/") - [var].IndexOf("/")
            If Dim_Position <> 3 Then
                Dim_Position = [var].LastIndexOf("-") - [var].IndexOf("-")
            End If
            If [var].ToUpper.StartsWith("N'") Then
                Find_Col_Type_as_Hardcode = "UNICODE"
            ElseIf [var].ToUpper.StartsWith("ABS") Then
                Find_Col_Type_as_Hardcode = "NUMERIC"
            ElseIf [var] = "'TRUE'" Then
                Find_Col_Type_as_Hardcode = "BIT"
            ElseIf [var] = "'FALSE'" Then
                Find_Col_Type_as_Hardcode = "BIT"
            ElseIf IsNumeric([var]) Then
                Find_Col_Type_as_Hardcode = "NUMERIC"
            ElseIf Dim_Position = 3 Then
                Find_Col_Type_as_Hardcode = "DATETIME"
            ElseIf [var].StartsWith("'") Then
                Find_Col_Type_as_Hardcode = "CHARACTER"
            Else
                Find_Col_Type_as_Hardcode = "NF"

            End If
        Catch ex As Exception
            Find_Col_Type_as_Hardcode = "NF"
        End Try
    End Function
    ''' <summary>
    ''' Maps upper-case SQL type names onto five categories. Any name not listed, including "", is
    ''' returned unchanged, so callers can tell an unknown type from a known one. The comparisons
    ''' are case-sensitive, which is why every caller passes the type through UCase first.
    ''' </summary>
    Private Function get_var_type(ByVal vartype As String) As String
        'This function simplifiez the vartype to one of 3 levels
        Try
            If vartype = "BIGINT" Or vartype = "INT" Or vartype = "SMALLINT" Or vartype = "INTEGER" Or vartype = "TINYINT" Or _
             vartype = "DECIMAL" Or vartype = "NUMERIC" Or vartype = "MONEY" Or vartype = "SMALLMONEY" Or vartype = "FLOAT" Or _
             vartype = "REAL" Then
                vartype = "NUMERIC"
            ElseIf vartype = "BIT" Then
                vartype = "BIT"
            ElseIf vartype = "DATETIME" Or vartype = "SMALLDATETIME" Then
                vartype = "DATETIME"
            ElseIf vartype = "CHAR" Or vartype = "VARCHAR" Or vartype = "TEXT" Then
                vartype = "CHARACTER"
            ElseIf vartype = "NCHAR" Or vartype = "NVARCHAR" Or vartype = "NTEXT" Then
                vartype = "UNICODE"
            End If
            Return vartype
        Catch ex As Exception
            Return ""
        End Try
    End Function

End Class
