Imports ICSharpCode.SharpZipLib.Zip
Imports System.IO
''' <summary>
''' gestion des fichiers zippés
''' </summary>
''' <remarks></remarks>
Public Class MinetecZip

    ''' <summary>
    ''' chemin du fichier de zip
    ''' </summary>
    ''' <remarks></remarks>
    Private _ZipName As String = String.Empty
    Public Property ZipName() As String
        Get
            Return _ZipName
        End Get
        Set(ByVal value As String)
            _ZipName = value
        End Set
    End Property

    Private _DeleteFileAfterZip As Boolean = False
    Public Property DeleteFileAfterZip() As Boolean
        Get
            Return _DeleteFileAfterZip
        End Get
        Set(ByVal value As Boolean)
            _DeleteFileAfterZip = value
        End Set
    End Property

    ''' <summary>
    ''' chemin où se trouve le fichier zip
    ''' </summary>
    ''' <remarks></remarks>
    Private _ZipPath As String = String.Empty
    Public Property ZipPath() As String
        Get
            Return _ZipPath
        End Get
        Set(ByVal value As String)
            _ZipPath = value
        End Set
    End Property

    ''' <summary>
    ''' constructeur par défaut
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()

    End Sub

    ''' <summary>
    ''' constructeur
    ''' </summary>
    ''' <param name="myPath">chemin où se trouve le fichier zip</param>
    ''' <remarks></remarks>
    Public Sub New(ByVal myPath As String)
        ' le chemin du fichier zip
        Me._ZipPath = myPath
    End Sub

    ''' <summary>
    ''' compression de fichiers
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub CompressFiles()
        ' instanciation du fichier zip
        Dim zip As New FastZip()
        ' suppression préalable du fichier zip
        Dim fichierzip As String = Path.Combine(_ZipPath, _ZipName)
        If IO.File.Exists(fichierzip) Then
            IO.File.Delete(fichierzip)
        End If
        ' ajout des fichiers xml dans le zip
        zip.CreateZip(fichierzip, _ZipPath, False, ".xml$")
        ' suppression des fichiers xml dans le répertoire journalisation
        If _DeleteFileAfterZip Then
            For Each fic As String In Directory.GetFiles(Me._ZipPath, "*.xml")
                IO.File.Delete(fic)
            Next
        End If
    End Sub

    ''' <summary>
    ''' décompression des fichiers
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub DeCompressFiles()
        ' instanciation du fichier zip
        Dim zip As New FastZip()
        ' le fichier zip à traiter
        Dim fichierzip As String = Path.Combine(Me._ZipPath, Me._ZipName)
        'décompression
        zip.ExtractZip(fichierzip, _ZipPath, ".xml$")
        ' suppression du fichier zip
        If Me._DeleteFileAfterZip Then
            IO.File.Delete(fichierzip)
        End If
    End Sub

End Class
