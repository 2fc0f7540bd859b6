' Holds one user's outgoing mail settings, keeping the mail password only in encrypted form behind
' the Password property; the Port and Timeout defaults match the fallbacks objDatabaseUser applies
' on load.
Option Compare Text
Public Class objEmailSettings
    Public Enabled As Boolean = False
    Public Server As String = ""
    Public Port As Integer = 25
    Public SenderName As String = ""
    Public SenderAddress As String = ""
    Public ReplyToAddress As String = ""
    Public AuthReqd As Boolean = False
    Public UserID As String = ""
    Public EncryptedPassword As String = ""
    Public UseSSL As Boolean = False
    Public Timeout As Integer = 100

    Public ReadOnly Property HasPassword As Boolean
        Get
            Return EncryptedPassword.Length > 0
        End Get
    End Property
    ''' <summary>
    ''' Both directions pass the lowercased UserID to Encryption, so UserID should be set before
    ''' Password is.
    ''' </summary>
    Public Property Password As String
        Get
            Return Encryption.DecryptPassword(UserID.ToLower, EncryptedPassword)
        End Get
        Set(value As String)
            EncryptedPassword = Encryption.EncryptPassword(UserID.ToLower, value)
        End Set
    End Property
    Public Sub ClearPassword()
        EncryptedPassword = ""
    End Sub

End Class
