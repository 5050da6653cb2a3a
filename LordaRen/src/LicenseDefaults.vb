' Holds the settings CheckLicense reads: the file's address, Basic-auth credentials and zero-based
' column positions within each row.
Imports System.Net.Http.Headers
Imports System.Text

Public Class LicenseDefaults
    Public Sub New()

    End Sub

    Public Property Url As String = "https://licensing.example/uploads/licences/"
    Public Property Filename As String = "subscription-validation.csv"
    ''' <summary>
    ''' Computed once at construction from the initial Url and Filename, so setting either one later
    ''' leaves this value unchanged.
    ''' </summary>
    Public ReadOnly Property FullFilename As String = System.IO.Path.Combine(Url, Filename)

    Public ReadOnly Property Authorisation As AuthenticationHeaderValue
        Get
            ' Basic credentials are "username:password" encoded as UTF-8 and then Base64, rebuilt
            ' on every read.
            Dim byteArray = Encoding.UTF8.GetBytes(String.Format("{0}:{1}", DirectoryAccessUsername, DirectoryAccessPass))
            Dim encodedPassword = Convert.ToBase64String(byteArray)
            Return New AuthenticationHeaderValue("Basic", encodedPassword)
        End Get
    End Property

    Public Property LicenseColumnIndex As UShort = 2

    Public Property StatusColumnIndex As UShort = 3

    Public Property OwedColumnIndex As UShort = 4

    Public Property DirectoryAccessUsername As String = "YOUR_USERNAME"


    Public Property DirectoryAccessPass As String = "YOUR_PASSWORD"
End Class
