Imports System.IO
Imports System.Security.Cryptography
Imports System.Text

Namespace Global.VelvoTix.CommonClasses.CommonFucntions

    ''' <summary>Small helpers shared by the program.</summary>
    Public Class CommonFunctions

        Public Shared Function min(a As Integer, b As Integer) As Integer
            Return Math.Min(a, b)
        End Function

        ''' <summary>
        ''' Makes text safe inside a quoted DataView RowFilter (also a LIKE pattern): quotes are
        ''' doubled, and the LIKE wildcards and brackets are taken literally.
        ''' </summary>
        Public Shared Function FilterSafeString(s As String) As String
            If s Is Nothing Then Return ""
            Dim sb As New StringBuilder
            For Each c As Char In s
                Select Case c
                    Case "'"c : sb.Append("''")
                    Case "["c, "]"c, "*"c, "%"c : sb.Append("["c).Append(c).Append("]"c)
                    Case Else : sb.Append(c)
                End Select
            Next
            Return sb.ToString()
        End Function

        ''' <summary>Writes the table (XML with its schema) to the file, encrypted with the key.</summary>
        Public Shared Sub WriteDataTableToFile(table As DataTable, fileName As String, key As String)
            Using aes As Aes = MakeAes(key), f As New FileStream(fileName, FileMode.Create),
                  cs As New CryptoStream(f, aes.CreateEncryptor(), CryptoStreamMode.Write)
                table.WriteXml(cs, XmlWriteMode.WriteSchema)
            End Using
        End Sub

        ''' <summary>Reads into the table a file written by WriteDataTableToFile with the same key; another key throws.</summary>
        Public Shared Sub ReadeDataTableFromFile(table As DataTable, fileName As String, key As String)
            Dim xml As New MemoryStream
            Using aes As Aes = MakeAes(key), f As New FileStream(fileName, FileMode.Open, FileAccess.Read),
                  cs As New CryptoStream(f, aes.CreateDecryptor(), CryptoStreamMode.Read)
                cs.CopyTo(xml)
            End Using
            xml.Position = 0
            table.ReadXml(xml)
        End Sub

        ''' <summary>AES whose key and IV come from the SHA-256 of the key text.</summary>
        Private Shared Function MakeAes(key As String) As Aes
            Dim h() As Byte
            Using sha As SHA256 = SHA256.Create()
                h = sha.ComputeHash(Encoding.UTF8.GetBytes(key))
            End Using
            Dim aes As Aes = Aes.Create()
            aes.Key = h
            aes.IV = h.Take(16).ToArray()
            Return aes
        End Function
    End Class

End Namespace
