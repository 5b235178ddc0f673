Imports System.IO
Imports System.Net

''' <summary>
''' Client FTP (envoi des devis au serveur) : chaque opération est une requête FtpWebRequest
''' sur ftp://Hostname/chemin avec les identifiants donnés.
''' </summary>
Public Class FTPclient

    Private _Hostname As String
    Private _Username As String
    Private _Password As String

    Public Sub New(ByVal Hostname As String, ByVal Username As String, ByVal Password As String)
        _Hostname = Hostname
        _Username = Username
        _Password = Password
    End Sub

    ''' <summary>
    ''' Envoie un fichier local ; sans cible, il garde son nom à la racine du serveur.
    ''' </summary>
    Public Function Upload(ByVal localFilename As String, ByVal targetFilename As String) As Boolean
        If String.IsNullOrEmpty(targetFilename) Then targetFilename = Path.GetFileName(localFilename)
        Dim ftp As FtpWebRequest = GetRequest(targetFilename, WebRequestMethods.Ftp.UploadFile)
        Using fs As FileStream = File.OpenRead(localFilename), rs As Stream = ftp.GetRequestStream()
            fs.CopyTo(rs)
        End Using
        ftp.GetResponse().Close()
        Return True
    End Function

    ''' <summary>
    ''' Vrai si le serveur connaît le fichier (sa taille se lit).
    ''' </summary>
    Public Function FtpFileExists(ByVal filename As String) As Boolean
        Try
            GetRequest(filename, WebRequestMethods.Ftp.GetFileSize).GetResponse().Close()
            Return True
        Catch ex As WebException
            Dim resp As FtpWebResponse = TryCast(ex.Response, FtpWebResponse)
            If resp IsNot Nothing AndAlso resp.StatusCode = FtpStatusCode.ActionNotTakenFileUnavailable Then Return False
            Throw
        End Try
    End Function

    Public Function FtpRename(ByVal sourceFilename As String, ByVal newName As String) As Boolean
        Dim ftp As FtpWebRequest = GetRequest(sourceFilename, WebRequestMethods.Ftp.Rename)
        ftp.RenameTo = newName
        ftp.GetResponse().Close()
        Return True
    End Function

    ''' <summary>
    ''' Supprime le fichier ; faux si le serveur ne l'a pas supprimé (déjà renommé ou absent).
    ''' </summary>
    Public Function FtpDelete(ByVal filename As String) As Boolean
        Try
            GetRequest(filename, WebRequestMethods.Ftp.DeleteFile).GetResponse().Close()
            Return True
        Catch ex As WebException
            Return False
        End Try
    End Function

    Private Function GetRequest(ByVal filename As String, ByVal method As String) As FtpWebRequest
        Dim ftp As FtpWebRequest = DirectCast(WebRequest.Create("ftp://" & _Hostname & "/" & filename.TrimStart("/"c)), FtpWebRequest)
        ftp.Credentials = New NetworkCredential(_Username, _Password)
        ftp.KeepAlive = False
        ftp.UseBinary = True
        ftp.Method = method
        Return ftp
    End Function

End Class
