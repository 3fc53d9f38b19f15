Imports System.IO
Imports UIBuilder
Imports Xunit

''' <summary>
''' Tests Module1's Main and text_combine against a pair of temp files that the constructor fills
''' and Dispose deletes, so each xUnit test gets fresh files. Main should append the source text to
''' the target, leave the source unchanged and print True, while text_combine should return False
''' and change nothing if a path is missing or the target is locked.
''' </summary>
Public Class Module1Tests
    Implements IDisposable

    Private ReadOnly source As String = Path.GetTempFileName()
    Private ReadOnly target As String = Path.GetTempFileName()

    Public Sub New()
        File.WriteAllText(source, "from source")
        File.WriteAllText(target, "in target;")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        File.Delete(source)
        File.Delete(target)
    End Sub

    <Fact>
    Public Sub MainAppendsSourceToTargetAndPrintsTrue()
        Dim output As New StringWriter()
        Dim previous = Console.Out
        ' Captures what Main prints so the test can check it.
        Console.SetOut(output)
        Try
            Module1.Main({source, target})
        Finally
            ' Restoring in Finally keeps a throwing Main from leaving later tests writing into
            ' this StringWriter.
            Console.SetOut(previous)
        End Try
        Assert.Equal("in target;from source", File.ReadAllText(target))
        Assert.Equal("from source", File.ReadAllText(source))
        Assert.Equal("True", output.ToString().Trim())
    End Sub

    <Fact>
    Public Sub MissingFileGivesFalseAndChangesNothing()
        Dim missing = source & ".missing"
        Assert.False(Module1.text_combine(missing, target))
        Assert.Equal("in target;", File.ReadAllText(target))
        Assert.False(Module1.text_combine(source, missing))
        Assert.Equal("from source", File.ReadAllText(source))
        ' The failed call must not have created the missing target path.
        Assert.False(File.Exists(missing))
    End Sub

    <Fact>
    Public Sub LockedTargetGivesFalse()
        ' FileShare.None makes any other open of the target fail while this handle is held.
        Using File.Open(target, FileMode.Open, FileAccess.Read, FileShare.None)
            Assert.False(Module1.text_combine(source, target))
        End Using
        Assert.Equal("in target;", File.ReadAllText(target))
    End Sub
End Class
