' Wraps one hidden Inventor Apprentice server session for a host program. InitApprentice creates
' the server, the check, thumbnail, version and help methods work through it, and Close releases
' it. InvApprentice is the only shared state, so InitApprentice must succeed before CheckDrawing,
' GetThumbnail or the version getters are called. CheckDrawing runs a fixed sequence of tests on a
' file and reports the first one that fails.
Option Strict Off
Option Explicit On

Imports Inventor

Public Class ApprenticeUtil
    ''' <summary>
    ''' Nothing until InitApprentice succeeds, and again after Close succeeds.
    ''' </summary>
    Private InvApprentice As ApprenticeServerComponent
    Private InvApprCreated As Boolean

    ''' <summary>
    ''' CheckDrawing tests for eNotInventorDWG before opening the file, then eOpenFailed,
    ''' eNotDrawingDocument, eNotModifiable and eUnsupportedVersion, and returns eOK only when all
    ''' of them pass.
    ''' </summary>
    Public Enum CheckResult
        eOK
        eOpenFailed
        eNotDrawingDocument
        eNotModifiable
        eUnsupportedVersion
        eNotInventorDWG
    End Enum

    Public Sub New()
        MyBase.New()

        InvApprCreated = False
    End Sub

    Public Sub Close()
        If InvApprentice Is Nothing Then Exit Sub
        ' Errors from the server's Close are swallowed; in that case the field keeps its reference
        ' and the flag stays set.
        Try
            ' release reference to the Inventor Application objects
            InvApprentice.Close()
            InvApprentice = Nothing
            InvApprCreated = False
        Catch
        End Try
    End Sub

    Public Sub DisplayHelpTopic(ByRef FileName As String, ByRef TopicName As String)
        If InvApprentice Is Nothing Then Exit Sub

        ' get the help manager
        Dim InvHelpManager As HelpManager
        InvHelpManager = InvApprentice.HelpManager

        If InvHelpManager Is Nothing Then Exit Sub

        InvHelpManager.DisplayHelpTopic(FileName, TopicName)

    End Sub

    Public Function InitApprentice() As Boolean
        'start a new invisible session of Inventor

        If InvApprCreated Then
            ' Also returns False when a session already exists, so False alone does not mean no
            ' session is available.
            InitApprentice = False
            Exit Function
        End If

        Try
            InvApprentice = New ApprenticeServerComponentClass
            If InvApprentice Is Nothing Then
                InvApprCreated = False
            End If
            InvApprCreated = True
        Catch
            InvApprCreated = False
        End Try

        InitApprentice = InvApprCreated

    End Function

    Public Function CheckDrawing(ByRef DrawingFile As String) As CheckResult

        If Not IsInventorFile(DrawingFile) Then
            CheckDrawing = CheckResult.eNotInventorDWG
            Exit Function
        End If

        Dim oDoc As ApprenticeServerDocument = Nothing
        ' If Open throws, the exception is swallowed and oDoc stays Nothing; reading DocumentType
        ' below then throws, and the second Catch turns that into eOpenFailed.
        Try
            oDoc = InvApprentice.Open(DrawingFile)
            If oDoc Is Nothing Then
                CheckDrawing = CheckResult.eOpenFailed
                Exit Function
            End If
        Catch exc As Exception
        End Try

        Try

            If oDoc.DocumentType <> DocumentTypeEnum.kDrawingDocumentObject Then

                oDoc.Close()
                oDoc = Nothing
                CheckDrawing = CheckResult.eNotDrawingDocument
                Exit Function

            End If

            If Not oDoc.IsModifiable Then   'not a native inventor file
                oDoc.Close()
                oDoc = Nothing
                CheckDrawing = CheckResult.eNotModifiable
                Exit Function
            End If

            ' Only the major number is compared with the running server's; e.g. a file saved at
            ' major 28 and checked by a major-29 server gives eUnsupportedVersion, whatever the
            ' minor numbers.
            If oDoc.SoftwareVersionSaved.Major <> GetAppreticeVersionMajor() Then
                oDoc.Close()
                oDoc = Nothing
                CheckDrawing = CheckResult.eUnsupportedVersion
                Exit Function
            End If

        Catch
            If Not oDoc Is Nothing Then
                oDoc.Close()
                oDoc = Nothing
            End If
            CheckDrawing = CheckResult.eOpenFailed
            Exit Function
        Finally
            ' Finally runs on every exit, including the Exit Function branches above, and closes the
            ' document only when no branch has closed it.
            If Not oDoc Is Nothing Then
                oDoc.Close()
            End If
            oDoc = Nothing
        End Try

        CheckDrawing = CheckResult.eOK
    End Function

    Public Function IsInventorFile(ByRef filePath As String) As Boolean

        Dim extension As String = System.IO.Path.GetExtension(filePath)
        If extension.Length = 0 Then
            Return False
        End If

        ' Only an extension exactly equal to ".dwg" is checked against the server; e.g. "a.idw"
        ' returns True without the file being opened.
        If extension = ".dwg" Then

            If Not InvApprentice.FileManager.IsInventorDWG(filePath) Then
                Return False
            End If
        End If

        Return True
    End Function

    Public Function GetAppreticeVersionMajor() As Integer
        GetAppreticeVersionMajor = InvApprentice.SoftwareVersion.Major
    End Function

    Public Function GetAppreticeVersionMinor() As Integer
        GetAppreticeVersionMinor = InvApprentice.SoftwareVersion.Minor
    End Function

    <CLSCompliant(False)>
    Public Function GetThumbnail(ByVal Filename As String, ByRef IPic As stdole.IPictureDisp) As Boolean

        Dim oDoc As ApprenticeServerDrawingDocument = Nothing
        Try
            ' A failed open, or a document that cannot be cast to a drawing document, lands in the
            ' Catch and returns False, leaving IPic unchanged.
            oDoc = CType(InvApprentice.Open(Filename), ApprenticeServerDrawingDocument)
            If oDoc Is Nothing Then
                Return False
            End If
            IPic = oDoc.Thumbnail
            Return True
        Catch
            Return False
        Finally
            ' Runs after either Return, so the document is closed even on success, after IPic has
            ' been set from its thumbnail.
            If Not oDoc Is Nothing Then
                oDoc.Close()
                oDoc = Nothing
            End If
        End Try
    End Function


End Class
