' Shows users through a binding source and restricts sensitive grid columns by the logged-in
' user's level. On load, the authorization check puts the current user id into the filter dataset,
' makes that user's record current, then toggles three columns; errors are shown in a message box
' instead of propagating.
Imports Minetec.SmartDataset
Imports Minetec.Services.DB.Abs.SQL
Imports Minetec.Components

Partial Public Class FormUsers
    Inherits Minetec.Components.Toolkit.MinetecForm

    Private _SmartBindingSourceWithSmartDataCollection As SmartBindingSourceWithSmartDataCollection

    Public Sub New()
        MyBase.New()

        ' Cet appel est requis par le concepteur.
        InitializeComponent()

        ' Ajoutez une initialisation quelconque après l'appel InitializeComponent().
        Me._SmartBindingSourceWithSmartDataCollection = New SmartBindingSourceWithSmartDataCollection(Me.smartBindingSourceSmartDataCollection)

    End Sub

    Public Sub FormUsersLoad(ByVal sender As Object, ByVal e As System.EventArgs)


        Me.Controle_Autorisations()

    End Sub

    Public Sub Controle_Autorisations()
        Try


            ' On vérifie si l'utilisateur connecté est bien Administrateur.
            Me.smartDataSetBindingSourceFiltre.SmartDataset.Childs("User")("UserId").Value = SmartUser.UserId

            SmartDatasetCollectionUsers.SmartDatasetCurrent = SmartDatasetCollectionUsers.Get(SmartUser.UserId)


            For Each entete As DataGridViewColumn In Me.datagridView1.Columns

                If TypeOf entete Is DataGridViewTextBoxColumn Then
                    ' Empty cases fall out of the Select to the visibility check; any other header
                    ' continues to the next column, so only these three headers are toggled.
                    Select Case entete.HeaderText
                        Case "Id Type utilisateur"
                        Case "Mot de passe"
                        Case "Id Niveau utilisateur"
                        Case Else : Continue For
                    End Select

                    ' Any level other than Administrateur hides the column.
                    If InfoUtilisateur.Niveau_Utilisateur <> ENiveau_Utilisateur.Administrateur Then

                        entete.Visible = False


                    Else

                        entete.Visible = True

                    End If

                End If
            Next

        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

End Class
