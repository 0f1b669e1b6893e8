' Stand-in for the Apprentice server, the CAD system's file-reading server, which needs Windows with
' that system installed. Open reads the named file: its extension says what the document is, and
' Name=Value lines in it stand for what the real server reads from a file's own data.
Namespace Inventor
    Public Enum DocumentTypeEnum
        kDrawingDocumentObject
        kPartDocumentObject
        kAssemblyDocumentObject
    End Enum

    Public Class SoftwareVersion
        Public ReadOnly Property Major As Integer
        Public ReadOnly Property Minor As Integer

        Friend Sub New(Text As String)
            Dim Parts = Text.Split("."c)
            Major = CInt(Parts(0))
            If Parts.Length > 1 Then Minor = CInt(Parts(1))
        End Sub
    End Class

    Public Class ApprenticeServer
        Friend Const Version As String = "29.0"
        Public ReadOnly Property SoftwareVersion As New SoftwareVersion(Version)
        Public ReadOnly Property FileManager As New FileManager
        Public ReadOnly Property HelpManager As New HelpManager

        ''' <summary>Throws when the file can't be read or its extension names no document.</summary>
        Public Function Open(FullFileName As String) As ApprenticeServerDocument
            Dim Values = ReadValues(FullFileName)
            Select Case IO.Path.GetExtension(FullFileName).ToLowerInvariant()
                Case ".idw", ".dwg"
                    Return New ApprenticeServerDrawingDocument(Values)
                Case ".ipt"
                    Return New ApprenticeServerDocument(DocumentTypeEnum.kPartDocumentObject, Values)
                Case ".iam"
                    Return New ApprenticeServerDocument(DocumentTypeEnum.kAssemblyDocumentObject, Values)
            End Select
            Throw New ArgumentException("Not a document: " & FullFileName)
        End Function

        Public Sub Close()
        End Sub

        Friend Shared Function ReadValues(FullFileName As String) As Dictionary(Of String, String)
            Dim Values As New Dictionary(Of String, String)
            For Each Line In IO.File.ReadAllLines(FullFileName)
                Dim Parts = Line.Split("="c, 2)
                If Parts.Length = 2 Then Values(Parts(0).Trim()) = Parts(1).Trim()
            Next
            Return Values
        End Function
    End Class

    Public Class ApprenticeServerComponent
        Inherits ApprenticeServer
    End Class

    Public Class ApprenticeServerComponentClass
        Inherits ApprenticeServerComponent
    End Class

    Public Class ApprenticeServerDocument
        Public ReadOnly Property DocumentType As DocumentTypeEnum
        Public ReadOnly Property IsModifiable As Boolean
        Public ReadOnly Property SoftwareVersionSaved As SoftwareVersion

        Friend Sub New(Type As DocumentTypeEnum, Values As Dictionary(Of String, String))
            DocumentType = Type
            IsModifiable = Not Values.ContainsKey("IsModifiable") OrElse CBool(Values("IsModifiable"))
            Dim Saved As String = Nothing
            If Not Values.TryGetValue("SoftwareVersionSaved", Saved) Then Saved = ApprenticeServer.Version
            SoftwareVersionSaved = New SoftwareVersion(Saved)
        End Sub

        Private Closed As Boolean

        ''' <summary>Releases the document, so a second call throws, as it does for a released one.</summary>
        Public Sub Close()
            If Closed Then Throw New InvalidOperationException("The document is already closed.")
            Closed = True
        End Sub
    End Class

    Public Class ApprenticeServerDrawingDocument
        Inherits ApprenticeServerDocument

        Public ReadOnly Property Thumbnail As stdole.IPictureDisp = New Picture

        Friend Sub New(Values As Dictionary(Of String, String))
            MyBase.New(DocumentTypeEnum.kDrawingDocumentObject, Values)
        End Sub
    End Class

    Public Class FileManager
        ''' <summary>False when the file can't be read or lacks IsInventorDWG=True.</summary>
        Public Function IsInventorDWG(FullFileName As String) As Boolean
            Dim Value As String = Nothing
            Try
                ApprenticeServer.ReadValues(FullFileName).TryGetValue("IsInventorDWG", Value)
            Catch ex As IO.IOException
            End Try
            Return Value IsNot Nothing AndAlso CBool(Value)
        End Function
    End Class

    Public Class HelpManager
        ''' <summary>Writes a line to standard output in place of the help window.</summary>
        Public Sub DisplayHelpTopic(HelpFileName As String, TopicName As String)
            Console.WriteLine("Help: " & HelpFileName & " - " & TopicName)
        End Sub
    End Class

    ''' <summary>An empty picture: nothing is drawn.</summary>
    Friend Class Picture
        Implements stdole.IPictureDisp

        Public ReadOnly Property Handle As Integer Implements stdole.IPictureDisp.Handle
        Public Property hPal As Integer Implements stdole.IPictureDisp.hPal
        Public ReadOnly Property Type As Short Implements stdole.IPictureDisp.Type
        Public ReadOnly Property Width As Integer Implements stdole.IPictureDisp.Width
        Public ReadOnly Property Height As Integer Implements stdole.IPictureDisp.Height

        Public Sub Render(hdc As Integer, x As Integer, y As Integer, cx As Integer, cy As Integer, xSrc As Integer, ySrc As Integer, cxSrc As Integer, cySrc As Integer, prcWBounds As IntPtr) Implements stdole.IPictureDisp.Render
        End Sub
    End Class
End Namespace
