' A Windows form edits one user record held in a smart dataset that is bound to its controls. On
' load it binds the dataset, builds a business user object over it and enables the sensitive
' fields only for administrators. OK copies the dataset into that object, updates or adds it
' depending on the new flag, makes the dataset the users collection's current item and closes with
' OK.
Imports Minetec.Common
Imports Minetec.Components
Imports Minetec.SmartDataset
Imports Minetec.Services.Abs
Imports Minetec.Business
Imports Minetec.Components.Toolkit
Imports BusinessProject.Variables_Globales

Partial Public Class FormUserEdit
    Inherits MinetecForm

#Region "public Properties"

    Private _SmartDataset As ISmartDataset
    Public Property SmartDataset() As ISmartDataset
        Get
            Return _SmartDataset
        End Get
        Set(ByVal value As ISmartDataset)
            _SmartDataset = value
            ' Keeps the binding source in step with the dataset; Load binds it again anyway.
            smartDataSetBindingSource1.SmartDataset = _SmartDataset
        End Set
    End Property

#End Region

#Region "Private Members"

    Private _IsNew As Boolean
    Private SmartUser As ISmartUser = Nothing

#End Region

#Region "Constructors"

    Public Sub New()
        ' *** REQUIRED ***
        Me.InitializeComponent()

        ' Starts from an empty dataset built from the users collection schema and treats it as a
        ' new record.
        _SmartDataset = SmartDatasetFactory.CreateInstance(CommandsHelper.SmartDatasetCollectionUsers.Schema)
        _IsNew = True
    End Sub

    Public Sub New(ByVal smartDataset As ISmartDataset, ByVal isNew As Boolean)
        ' *** REQUIRED ***
        Me.InitializeComponent()

        _SmartDataset = smartDataset
        _IsNew = isNew
    End Sub

#End Region

#Region "Private Methods"

    Private Sub FormUserEditLoad(ByVal sender As Object, ByVal e As EventArgs)
        smartDataSetBindingSource1.SmartDataset = _SmartDataset

        ' The user object is created here, so OK must not be reached before Load has run.
        SmartUser = CommandsHelper.SmartBusinessService.CreateInstanceOfSmartUser(_SmartDataset, _IsNew)
        Controle_Autorisations()
    End Sub

    Private Sub BtnOkClick(ByVal sender As Object, ByVal e As EventArgs)
        Try
            Dim strPrmK As String = Me._SmartDataset.Item(CommandsHelper.SmartDatasetCollectionUsers.PrimaryKeyName).ToString

            SmartUser.LoadData(Me._SmartDataset)

            ' With an empty key nothing is saved and the form stays open without any message.
            If strPrmK <> "" Then
                If Not _IsNew Then
                    SmartUser.Update()
                Else
                    SmartUser.Add()
                End If

                CommandsHelper.SmartDatasetCollectionUsers.SmartDatasetCurrent = Me._SmartDataset

                Me.DialogResult = System.Windows.Forms.DialogResult.OK
                Me.Close()
            End If

        Catch ex As Exception
            ' On any failure the error text is shown and the form stays open for correction.
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    Private Sub BtnCancelClick(ByVal sender As Object, ByVal e As EventArgs)
        Me.Close()
    End Sub

    Public Sub Controle_Autorisations()
        ' Each field is enabled only when the current user's level is administrator.
        txtUserId.Enabled = InfoUtilisateur.Niveau_Utilisateur = ENiveau_Utilisateur.Administrateur
        comboBox1.Enabled = InfoUtilisateur.Niveau_Utilisateur = ENiveau_Utilisateur.Administrateur
        txtPassword.Enabled = InfoUtilisateur.Niveau_Utilisateur = ENiveau_Utilisateur.Administrateur
        txtRegion.Enabled = InfoUtilisateur.Niveau_Utilisateur = ENiveau_Utilisateur.Administrateur
        txtCountry.Enabled = InfoUtilisateur.Niveau_Utilisateur = ENiveau_Utilisateur.Administrateur
    End Sub

#End Region
End Class
