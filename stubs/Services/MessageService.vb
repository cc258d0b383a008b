Imports System.IO

' Stands in for the maker's message web service (used by MessageClass.Messages).
' It serves the messages kept in the folder named by the environment variable MESSAGE_SERVICE_FOLDER:
' every *.txt file there (for all businesses) or in its subfolder named by the business ID is one
' message; the file name is the message ID, the first line the title, the rest the text.
Namespace Global.MessageClass.wsMessages

    Public Class ServiceMessage
        Public MessageID As String
        Public Title As String
        Public Text As String
    End Class

    Public Class MessageService
        Public Const FolderSetting As String = "MESSAGE_SERVICE_FOLDER"

        Public Function GetMessages(ByVal businessId As Integer, ByVal softwareKey As String) As List(Of ServiceMessage)
            Dim found As New List(Of ServiceMessage)
            Dim root As String = Environment.GetEnvironmentVariable(FolderSetting)
            If String.IsNullOrEmpty(root) Then Return found
            For Each folder As String In {root, Path.Combine(root, businessId.ToString())}
                If Not Directory.Exists(folder) Then Continue For
                For Each f As String In Directory.GetFiles(folder, "*.txt").OrderBy(Function(n) n)
                    Dim lines() As String = File.ReadAllLines(f)
                    If lines.Length = 0 Then Continue For
                    found.Add(New ServiceMessage With {.MessageID = Path.GetFileNameWithoutExtension(f), .Title = lines(0),
                                                       .Text = String.Join(Environment.NewLine, lines.Skip(1))})
                Next
            Next
            Return found
        End Function
    End Class

End Namespace
