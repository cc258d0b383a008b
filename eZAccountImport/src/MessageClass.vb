Imports System.IO
Imports VelvoTix.CommonClasses

' MessageClass: the business's messages from the message service, each shown once on this machine.
Namespace Global.MessageClass

    Public Class Messages
        Private ReadOnly _BusinessID As Integer
        Private ReadOnly _SoftwareKey As String

        Public Sub New(ByVal businessId As Integer, ByVal softwareKey As String)
            _BusinessID = businessId
            _SoftwareKey = softwareKey
        End Sub

        ''' <summary>The file listing the IDs of the messages already shown to this business.</summary>
        Public ReadOnly Property ShownFile As String
            Get
                Return Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "MessageClass", "Shown_" & _BusinessID.ToString() & ".txt")
            End Get
        End Property

        ''' <summary>Shows the messages not shown before and records them as shown.</summary>
        Public Sub ShowMessages()
            Dim shown As New HashSet(Of String)(If(File.Exists(ShownFile), File.ReadAllLines(ShownFile), New String() {}))
            For Each m As wsMessages.ServiceMessage In New wsMessages.MessageService().GetMessages(_BusinessID, _SoftwareKey)
                If shown.Contains(m.MessageID) Then Continue For
                Logger.log.Info("Showing message " & m.MessageID)
                MessageBox.Show(m.Text, m.Title, MessageBoxButtons.OK, MessageBoxIcon.Information)
                shown.Add(m.MessageID)
                Directory.CreateDirectory(Path.GetDirectoryName(ShownFile))
                File.AppendAllText(ShownFile, m.MessageID & Environment.NewLine)
            Next
        End Sub
    End Class

End Namespace
