''' <summary>
''' Checks each drawing named on the command line, or with --help-topic FILE TOPIC shows a help topic.
''' </summary>
Module Program
    Function Main(Args As String()) As Integer
        Dim Util As New ApprenticeUtil
        If Not Util.InitApprentice() Then
            Console.Error.WriteLine("The Apprentice server could not be started.")
            Return 1
        End If
        Console.WriteLine("Apprentice server " & Util.GetAppreticeVersionMajor() & "." & Util.GetAppreticeVersionMinor())

        If Args.Length = 3 AndAlso Args(0) = "--help-topic" Then
            Util.DisplayHelpTopic(Args(1), Args(2))
        Else
            For Each FileName In Args
                Dim Picture As stdole.IPictureDisp = Nothing
                Console.WriteLine(FileName & ": " & Util.CheckDrawing(FileName).ToString() &
                                  ", thumbnail: " & If(Util.GetThumbnail(FileName, Picture), "yes", "no"))
            Next
        End If

        Util.Close()
        Return 0
    End Function
End Module
