''' <summary>
''' Tests ApprenticeUtil by writing small Name=Value files into a per-instance temporary folder and
''' letting the Apprentice server open them, with the extension choosing the document type. Each
''' test runs on a fresh instance, and Dispose closes the session and deletes the folder. The tests
''' cover starting and closing a session, the CheckDrawing result for each kind of file, thumbnails
''' for drawings only, and help shown only inside a session.
''' </summary>
Public Class ApprenticeUtilTests
    Implements IDisposable

    ''' <summary>
    ''' Each instance has its own folder, so a file written by one test never shows up in another.
    ''' </summary>
    Private ReadOnly Folder As String = IO.Directory.CreateTempSubdirectory().FullName
    Private ReadOnly Util As New ApprenticeUtil

    ''' <summary>Writes a document for the stand-in server; Nothing leaves the file missing.</summary>
    Private Function MakeFile(Name As String, Text As String) As String
        Dim FilePath = IO.Path.Combine(Folder, Name)
        ' The file is not written, which gives missing.idw its expected eOpenFailed.
        If Text IsNot Nothing Then IO.File.WriteAllText(FilePath, Text)
        Return FilePath
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        Util.Close()
        IO.Directory.Delete(Folder, True)
    End Sub

    <Fact>
    Public Sub ASessionStartsOnceUntilClosed()
        Assert.True(Util.InitApprentice())
        ' A second start without Close returns False.
        Assert.False(Util.InitApprentice())
        Util.Close()
        Assert.True(Util.InitApprentice())
    End Sub

    ''' <summary>
    ''' The extensionless readme is expected to give eNotInventorDWG, but notes.txt is expected to
    ''' give eOpenFailed.
    ''' </summary>
    <Theory>
    <InlineData("saved.idw", "SoftwareVersionSaved=29.2", ApprenticeUtil.CheckResult.eOK)>
    <InlineData("marked.dwg", "IsInventorDWG=True", ApprenticeUtil.CheckResult.eOK)>
    <InlineData("part.ipt", "", ApprenticeUtil.CheckResult.eNotDrawingDocument)>
    <InlineData("readonly.idw", "IsModifiable=False", ApprenticeUtil.CheckResult.eNotModifiable)>
    <InlineData("old.idw", "SoftwareVersionSaved=28.1", ApprenticeUtil.CheckResult.eUnsupportedVersion)>
    <InlineData("plain.dwg", "", ApprenticeUtil.CheckResult.eNotInventorDWG)>
    <InlineData("readme", "", ApprenticeUtil.CheckResult.eNotInventorDWG)>
    <InlineData("missing.idw", Nothing, ApprenticeUtil.CheckResult.eOpenFailed)>
    <InlineData("notes.txt", "", ApprenticeUtil.CheckResult.eOpenFailed)>
    Public Sub CheckDrawingNamesTheFirstFailedCheck(Name As String, Text As String, Expected As ApprenticeUtil.CheckResult)
        Util.InitApprentice()
        Assert.Equal(Expected, Util.CheckDrawing(MakeFile(Name, Text)))
    End Sub

    <Fact>
    Public Sub GetThumbnailGivesAPictureForADrawingOnly()
        Util.InitApprentice()
        Dim Picture As stdole.IPictureDisp = Nothing
        Assert.True(Util.GetThumbnail(MakeFile("a.idw", ""), Picture))
        Assert.NotNull(Picture)
        Dim Before = Picture
        ' A failed call must leave the caller's picture reference unchanged.
        Assert.False(Util.GetThumbnail(MakeFile("a.ipt", ""), Picture))
        Assert.Same(Before, Picture)
    End Sub

    <Fact>
    Public Sub DisplayHelpTopicShowsTheTopicInASessionOnly()
        Dim Output As New IO.StringWriter
        Dim Original = Console.Out
        Console.SetOut(Output)
        Try
            Util.DisplayHelpTopic("wizard.chm", "Transfer")
            ' Before InitApprentice, nothing is written.
            Assert.Equal("", Output.ToString())
            Util.InitApprentice()
            Util.DisplayHelpTopic("wizard.chm", "Transfer")
        Finally
            ' Restoring the console even when an assertion fails keeps later output out of this
            ' writer.
            Console.SetOut(Original)
        End Try
        Assert.Contains("wizard.chm", Output.ToString())
        Assert.Contains("Transfer", Output.ToString())
    End Sub
End Class
