' Stand-in for the Outlook program's interop library (Microsoft.Office.Interop.Outlook): a mail item
' that, on Send, writes its text (To, Subject, body format, attachments, body) into one new file in
' the folder named by the environment variable STANDIN_OUTBOX (default: the temp folder).
Imports System.IO
Imports System.Runtime.InteropServices

Namespace Microsoft.Office.Interop.Outlook
    Public Enum OlItemType
        olMailItem = 0
    End Enum

    Public Enum OlBodyFormat
        olFormatHTML = 2
    End Enum

    Public Enum OlAttachmentType
        olByValue = 1
    End Enum

    <ProgId("Outlook.Application"), ComVisible(True)>
    Public Class Application
        Public Function CreateItem(ItemType As OlItemType) As Object
            ' Any type but mail throws in this stub, unlike Outlook, which also creates
            ' appointments, contacts and tasks.
            If ItemType <> OlItemType.olMailItem Then Throw New COMException("Only mail items can be created.")
            Return New MailItem()
        End Function
    End Class

    Public Class MailItem
        Public Property [To] As String = ""
        Public Property Subject As String = ""
        Public Property Body As String = ""
        Public Property BodyFormat As OlBodyFormat = OlBodyFormat.olFormatHTML
        Public ReadOnly Property Attachments As New Attachments()

        Public Sub Send()
            Dim t As New StringWriter()
            t.WriteLine("To: " & [To])
            t.WriteLine("Subject: " & Subject)
            t.WriteLine("BodyFormat: " & BodyFormat.ToString())
            For Each a In Attachments.List
                t.WriteLine("Attachment: " & a.PathName)
            Next
            t.WriteLine()
            t.Write(Body)
            Dim dir = Environment.GetEnvironmentVariable("STANDIN_OUTBOX")
            If String.IsNullOrEmpty(dir) Then dir = Path.GetTempPath()
            Directory.CreateDirectory(dir)
            File.WriteAllText(Path.Combine(dir, "Mail-" & DateTime.Now.ToString("yyyyMMdd-HHmmss-fffffff") & "-" & Guid.NewGuid().ToString("N").Substring(0, 8) & ".txt"), t.ToString())
        End Sub
    End Class

    Public Class Attachments
        Friend ReadOnly List As New List(Of Attachment)

        ''' <summary>
        ''' Type, Position and DisplayName are ignored here, but Outlook uses them, for example
        ''' DisplayName as the shown name.
        ''' </summary>
        Public Function Add(Source As Object, Optional Type As Object = Nothing, Optional Position As Object = Nothing, Optional DisplayName As Object = Nothing) As Attachment
            Dim p = CStr(Source)
            If Not File.Exists(p) Then Throw New COMException("Cannot find this file: " & p)
            Dim a As New Attachment With {.PathName = p}
            List.Add(a)
            Return a
        End Function
    End Class

    Public Class Attachment
        Public Property PathName As String
    End Class
End Namespace
