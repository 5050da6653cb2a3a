' Stand-in for the Windows Script Host COM objects that the start-up creates by ProgId:
' WScript.Shell (RegRead, on the runtime's registry) and Scripting.FileSystemObject (FolderExists,
' on the file system).
Imports System.IO
Imports System.Runtime.InteropServices
Imports Microsoft.Win32

Namespace IWshRuntimeLibrary
    <ComVisible(True), ProgId("WScript.Shell")>
    Public Class WshShell
        ''' <summary>Reads a value named by its full path, e.g.
        ''' HKEY_LOCAL_MACHINE\SOFTWARE\...\ProductName; a path ending in \ reads the key's default
        ''' value. A missing key or value is an error, as with the real object.</summary>
        Public Function RegRead(name As String) As Object
            Dim i = name.LastIndexOf("\"c)
            Dim value = If(i < 0, Nothing, Registry.GetValue(name.Substring(0, i), name.Substring(i + 1), Nothing))
            If value Is Nothing Then Throw New ArgumentException("Unable to open registry key """ & name & """ for reading.")
            Return value
        End Function
    End Class
End Namespace

Namespace Scripting
    <ComVisible(True), ProgId("Scripting.FileSystemObject")>
    Public Class FileSystemObject
        Public Function FolderExists(folderSpec As String) As Boolean
            Return Directory.Exists(folderSpec)
        End Function
    End Class
End Namespace
