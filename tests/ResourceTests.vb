Imports System.Windows.Forms

Public Class ResourceTests
    ''' <summary>
    ''' Every form of the program is created, its designer looking up its resources, without a
    ''' resource error; the forms that ask for an icon get one, and My.Resources loads.
    ''' </summary>
    <Fact>
    Public Sub EveryFormIsCreatedWithItsResources()
        Dim program As Reflection.Assembly = GetType(PRIVENO.WelvatoMain).Assembly
        Dim failed As New List(Of String)
        For Each t As Type In program.GetTypes().Where(Function(x) GetType(Form).IsAssignableFrom(x) AndAlso Not x.IsAbstract)
            Try
                Using f As Form = Activator.CreateInstance(t)
                    If program.GetManifestResourceNames().Contains("PRIVENO." & t.Name & ".resources") AndAlso f.Icon Is Nothing Then failed.Add(t.Name & ": no icon")
                End Using
            Catch ex As Exception
                failed.Add(t.Name & ": " & ex.GetBaseException().Message)
            End Try
        Next
        Assert.Empty(failed)
        Assert.NotNull(program.GetType("PRIVENO.My.Resources.Resources").GetProperty("ResourceManager", Reflection.BindingFlags.Static Or Reflection.BindingFlags.NonPublic).GetValue(Nothing).GetResourceSet(Globalization.CultureInfo.InvariantCulture, True, False))
    End Sub
End Class
