Imports System.Data
Imports System.Linq
Imports System.Windows.Forms
Imports PRIVENO

Public Class CodeCheckTests
    ''' <summary>The checker opened on a script, connected to the stand-in, with Check Code clicked.</summary>
    Private Function Check(ByVal script As String) As DIABSQLCodeCheck
        Dim globals As Type = GetType(DIABSQLCodeCheck).Assembly.GetType("PRIVENO.ModLocal")
        globals.GetField("strSkin").SetValue(Nothing, "Default")
        globals.GetField("MyQueryServer").SetValue(Nothing, StandIn())
        globals.GetField("MyQueryDatabase").SetValue(Nothing, "master")
        globals.GetField("MyQueryScript").SetValue(Nothing, script)
        Dim checker As New DIABSQLCodeCheck
        checker.Show()
        GetField(checker, "CmdConnect").PerformClick()
        GetField(checker, "CmdQAAll").PerformClick()
        Return checker
    End Function

    <Fact>
    Public Sub AGrantAndAnXpCmdshellAreListedByLineButNotTheGrantInAComment()
        Using checker As DIABSQLCodeCheck = Check("-- grant select on Orders to public" & vbLf & "GRANT SELECT ON Orders TO Sales" & vbLf & "EXEC master..xp_cmdshell 'dir c:\'" & vbLf & "select 1")
            Dim listing As String = GetField(checker, "RichTextBox2").Text
            Assert.Equal(2, listing.Split({"Line Number: "}, StringSplitOptions.RemoveEmptyEntries).Length)
            Assert.StartsWith("Line Number: 1  Found ""grant """, listing)
            Assert.Contains("Line Number: 2    Found ""xp_cmdshell """, listing)
        End Using
    End Sub

    <Fact>
    Public Sub AGrantOnTheFirstCharacterOrAfterACommentOverTwoLinesIsListedAndAnOpenCommentEndsTheCheck()
        Using checker As DIABSQLCodeCheck = Check("GRANT SELECT ON Orders TO Sales" & vbLf & "/* one" & vbLf & "two */ GRANT SELECT ON Items TO Sales" & vbLf & "select 1 /* open")
            Dim listing As String = GetField(checker, "RichTextBox2").Text
            Assert.StartsWith("Line Number: 0  Found ""grant """, listing)
            Assert.Contains("Line Number: 2  Found ""grant """, listing)
            Assert.Equal("Done", GetField(checker, "LblStatus").Text)
        End Using
    End Sub

    <Fact>
    Public Sub AGrantInABlockCommentClosedOnTheLastLineIsNotListed()
        Using checker As DIABSQLCodeCheck = Check("GRANT SELECT ON Orders TO Sales" & vbLf & "select 1 /* grant select on Items to Sales */")
            Dim listing As String = GetField(checker, "RichTextBox2").Text
            Assert.Equal(1, listing.Split({"Line Number: "}, StringSplitOptions.RemoveEmptyEntries).Length)
            Assert.StartsWith("Line Number: 0  Found ""grant """, listing)
        End Using
    End Sub

    <Fact>
    Public Sub TwoJoinedTablesAreListedWithTheirAliasesAndACommentIsLeftOutOfTheirRelation()
        Using checker As DIABSQLCodeCheck = Check("select o.id, i.qty" & vbLf & "from Orders o" & vbLf & "inner join Items i on i.orderid = /* key */ o.id" & vbLf & "where o.id = 5" & vbLf & "select @s = 'abc'" & vbLf & "select x.id from Sales x where x.id = 7")
            Dim tables As DataTable = GetField(checker, "DG_TableNames").DataSource
            Assert.Equal({"Orders o", "Sales x", "Items i"}, tables.Rows.Cast(Of DataRow).Select(Function(r) r(0) & " " & r(1)).ToArray())
            Dim relations As DataTable = GetField(checker, "DG_Relations").DataSource
            Assert.Equal({"i.orderid = o.id", "o.id = 5", "x.id = 7"}, relations.Rows.Cast(Of DataRow).Select(Function(r) r(0) & " = " & r(1)).ToArray())
        End Using
    End Sub

    <Fact>
    Public Sub ClearErrorsEmptiesTheListingAndTakesTheHighlightOff()
        Using checker As DIABSQLCodeCheck = Check("GRANT SELECT ON Orders TO Sales" & vbLf & "select 1 from Items where id = 1")
            GetField(checker, "CmdClearErrors").PerformClick()
            Dim script As RichTextBox = GetField(checker, "RichTextBox1")
            script.Select(0, 5)
            Assert.Equal("", GetField(checker, "RichTextBox2").Text)
            Assert.Equal(script.BackColor, script.SelectionBackColor)
        End Using
    End Sub

    <Fact>
    Public Sub AnEmptyScriptIsCheckedToTheEndWithNoFindings()
        Using checker As DIABSQLCodeCheck = Check("")
            Assert.Equal("", GetField(checker, "RichTextBox2").Text)
            Assert.Equal("Done", GetField(checker, "LblStatus").Text)
        End Using
    End Sub
End Class
