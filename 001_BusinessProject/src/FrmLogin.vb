Imports Minetec.SmartDataset
Imports Minetec.Common
Imports System.IO

''' <summary>
''' Login dialog that checks a chosen user id and password against a shared user collection. On load
''' it fills the user combo box from that collection and deletes a batch file from a fixed data
''' folder if one is there. On OK it looks up the typed user id, builds a user object through the
''' business service and compares the typed password with that object's password. On a match it
''' stores the user in the shared helpers, sets ValidationOk and closes with an OK result; otherwise
''' it shows an error and clears the password. On first activation, when the startup parameters ask
''' for login, it runs the OK logic once without a click.
''' </summary>
Public Class FrmLogin
    Inherits Minetec.Components.Toolkit.MinetecForm
    Implements IFormBusiness

    Private _IsNew As Boolean = False
    ''' <summary>
    ''' Set to True only after a password match, so callers can use ValidationOk to tell a real
    ''' login from a dialog that was cancelled or closed.
    ''' </summary>
    Private _ValidationOk As Boolean = False

#Region "Properties"

    Public ReadOnly Property ValidationOk() As Boolean Implements IFormBusiness.ValidationOk
        Get
            Return _ValidationOk
        End Get
    End Property

    Private _SmartDatasetConfiguration As ISmartDataset = Nothing
    ''' <summary>
    ''' smartdataset de configuration
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property SmartDatasetConfiguration() As ISmartDataset Implements IFormBusiness.SmartDatasetConfiguration
        Get
            Return _SmartDatasetConfiguration
        End Get
        Set(ByVal value As ISmartDataset)
            _SmartDatasetConfiguration = value
        End Set
    End Property

    Private _SmartDatasetTechnicalData As ISmartDataset = Nothing
    ''' <summary>
    ''' smartdataset des données techniques
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property SmartDatasetTechnicalData() As ISmartDataset Implements IFormBusiness.SmartDatasetTechnicalData
        Get
            Return _SmartDatasetTechnicalData
        End Get
        Set(ByVal value As ISmartDataset)
            _SmartDatasetTechnicalData = value
        End Set
    End Property

#End Region

    Public Sub New()

        ' The Me.InitializeComponent call is required for Windows Forms designer support.
        Me.InitializeComponent()

    End Sub

    Private Sub FormLoad(ByVal sender As Object, ByVal e As EventArgs)
        For Each sdUser In CommandsHelper.SmartDatasetCollectionUsers
            Me.cboUser.Items.Add(sdUser("UserId").ToString)
        Next

        Dim fileConnect As String
        Dim currentDirectory As String = ""
        Dim NameForFile As String = ""

        ' The path ends in a backslash, so GetDirectoryName returns the DATA folder itself and the
        ' file checked is Connect_MDB.bat directly inside it.
        currentDirectory = Path.GetDirectoryName("C:\Program Files\Microsoft SQL Server\MSSQL10.SQLEXPRESS2008\MSSQL\DATA\")
        NameForFile = "Connect_MDB.bat"
        fileConnect = Path.Combine(currentDirectory, NameForFile)

        If IO.File.Exists(fileConnect) Then
            IO.File.Delete(fileConnect)
        End If
    End Sub
    ''' <summary>
    ''' Counts activations so the automatic login below runs on the first activation only, not each
    ''' time the form is activated again.
    ''' </summary>
    Dim Pass As Integer = 0
    Public Sub FormActivated(ByVal sender As Object, ByVal e As EventArgs)
        If Pass = 0 Then
            Pass = Pass + 1

            If ParamsStartUp.Login Then
                ' Passes Nothing as the event args, which BtnOkClick never reads, so the same
                ' checks run on whatever the combo box and password box already hold.
                BtnOkClick(sender, Nothing)
            End If
        End If
    End Sub

    Private Sub BtnOkClick(ByVal sender As Object, ByVal e As EventArgs)

        ' Stored before any check, so IdLogin keeps the typed text even when the user is unknown
        ' or the password fails.
        BusinessHelper.IdLogin = Me.cboUser.Text

        ' Empty text and an unknown user id both fall through with no message, and the form stays
        ' open.
        If String.IsNullOrEmpty(Me.cboUser.Text) Then
        ElseIf CommandsHelper.SmartDatasetCollectionUsers.Exists(Me.cboUser.Text) Then
            Dim sdUser = CommandsHelper.SmartDatasetCollectionUsers.Get(Me.cboUser.Text)
            CommandsHelper.SmartUser = CommandsHelper.SmartBusinessService.CreateInstanceOfSmartUser(sdUser, False)
            If Me.txtPassword.Text = CommandsHelper.SmartUser.Password Then
                CommandsHelper.SmartDatasetCollectionUsers.SmartDatasetCurrent = sdUser
                Variables_Globales.InfoUtilisateur.SdUser = CommandsHelper.SmartDatasetCollectionUsers.Get(BusinessHelper.IdLogin)
                Me.DialogResult = DialogResult.OK
                Me._ValidationOk = True
                ParamsStartUp.UserName = Me.cboUser.Text
                Me.Close()
            Else
                'gestion du dialog erreur
                MessageBox.Show("Le mot de passe que vous avez saisi est erroné.", "Erreur d'authentification", MessageBoxButtons.OK)
                ' Only the password is cleared, so the chosen user stays selected for another try.
                Me.txtPassword.Text = ""
            End If
        Else
        End If

    End Sub

    Private Sub BtnCancelClick(ByVal sender As Object, ByVal e As EventArgs)
        ' _ValidationOk is left False on this path.
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

End Class
