' Edits one customer record held in a smart dataset, either new or existing. When the form is
' built for a new record from a given dataset, it reads the stored customer counter and writes the
' next formatted id into the dataset. On load it wraps the dataset in a business customer object,
' sets whether region and country can be edited, and fills them from the user for new records. OK
' saves through that object, advances the counter after an add, and publishes the dataset before
' closing.
Imports Minetec.Common
Imports Minetec.DataAccess
Imports Minetec.DataAccess.Abs
Imports Minetec.DataLinks
Imports Minetec.Components.Toolkit
Imports Minetec.Components
Imports Minetec.SmartDataset
Imports Minetec.Business

''' <summary>
''' Classe utilisée pour afficher la fiche client
''' </summary>
Partial Public Class FormCustomerEdit
    Inherits MinetecForm
	
	''' <summary>
	''' Chooses Add versus Update on OK, and whether load applies the user's region and country.
	''' </summary>
	Private _IsNew As Boolean
	Private _SmartDataset As ISmartDataset
			
	Public Property SmartDataset() As ISmartDataset
        Get
            Return _SmartDataset
        End Get
        Set(ByVal value As ISmartDataset)
			_SmartDataset = value
			' Rebinding here keeps the form's controls showing whichever dataset was last
			' assigned.
			smartDataSetBindingSource1.SmartDataset = _SmartDataset
        End Set
    End Property


    Public Sub New()

        Me.InitializeComponent()
		
		' An empty dataset is created from the customers schema; no counter id is assigned on this
		' path.
		Me._SmartDataset = SmartDatasetFactory.CreateInstance(SmartDatasetCollectionCustomers.Schema)
		Me._IsNew = True
    End Sub
	
	Public Sub New(ByVal smartDataset As ISmartDataset,ByVal isNew As Boolean)

        Me.InitializeComponent()
		
		Me._SmartDataset = smartDataset
		Me._IsNew = isNew


		'RECUPERER VALEUR COMPTEUR**
		If (Me._IsNew) Then
		Dim valeur As String = ""
		Dim TypeCompteur As String = "CustomerId"
			valeur = GetValeurCompteur(TypeCompteur)
			' The counter is only read here; the stored value is advanced in BtnOkClick after a
			' successful add.
			Me._SmartDataset.Item("CustomerId").Value = valeur
		End If
	End Sub

    Private SmartCustomer As ISmartCustomer = Nothing

    Private Sub FormCustomerEditLoad(ByVal sender As Object, ByVal e As EventArgs)
        ' Needed because the constructors set the field directly, bypassing the property's
        ' rebinding.
        smartDataSetBindingSource1.SmartDataset = _SmartDataset
        ' BtnOkClick relies on this object, so OK must follow the form's load.
        SmartCustomer = CommandsHelper.SmartBusinessService.CreateInstanceOfSmartCustomer(_SmartDataset, _IsNew)

		' Only users in region "00" may edit region and country.
		If SmartUser.Region = "00" Then
			txtRegion.Enabled = True
			txtCountry.Enabled = True
		Else
			txtRegion.Enabled = False
			txtCountry.Enabled = False
		End If
		
		' Runs only for a new customer; only region "00" users can then change these fields.
		If Me._IsNew Then
			Me._SmartDataset.Item("Region").Value = SmartUser.Region
			Me._SmartDataset.Item("Country").Value = SmartUser.Country
		End If
	End sub

    Private Sub BtnOkClick(ByVal sender As Object, ByVal e As EventArgs)
        Try
            Dim value As String = CStr(Me._SmartDataset(SmartDatasetCollectionCustomers.PrimaryKeyName).ToString)
            SmartCustomer.LoadData(_SmartDataset)

            ' With an empty primary key nothing is saved and the form stays open.
            If value <> "" Then
                If Not Me._IsNew Then
                    SmartCustomer.Update()
                Else
                    SmartCustomer.Add()
                    'INCREMENTER  VALEUR COMPTEUR**
                    Dim query As IDbQueryManager = Services.ServicesManager.Services.GetService(Of IDbQueryManager)()
                    Dim dam As IDataAccessManager = Services.ServicesManager.Services.GetService(Of Minetec.DataAccess.IDataAccessManager)()
                    ' Advances the stored counter only once a new customer has been added.
                    Dim req As String = query.GetQuery("Update_Compteur","CustomerId")
                    dam.GetDataAccess("System").ExecuteScalar(req)
                End If

                ' Lets the caller read the saved record once the dialog returns OK.
                SmartDatasetCollectionCustomers.SmartDatasetCurrent = Me._SmartDataset
                Me.DialogResult = Windows.Forms.DialogResult.OK
                Me.Close()
            End If
        Catch ex As Exception
            ' Any failure in saving or in the counter update is shown, and the form stays open.
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    Private Sub BtnCancelClick(ByVal sender As Object, ByVal e As EventArgs)
        ' Closes without saving or setting an OK result.
        Me.Close()
    End Sub
	
	Public Function GetValeurCompteur(ByVal TypeCompteur As String) As String
			'RECUPERER VALEUR COMPTEUR**
			Dim query As IDbQueryManager = Services.ServicesManager.Services.GetService(Of IDbQueryManager)()
			Dim dam As IDataAccessManager = Services.ServicesManager.Services.GetService(Of Minetec.DataAccess.IDataAccessManager)()
			Dim req As String = query.GetQuery("Requete_Compteur", TypeCompteur)			
			Dim result As object = dam.GetDataAccess("System").ExecuteScalar(req)
			' Integer.Parse throws if the scalar result is not numeric text.
			Dim cpt As Integer = Integer.Parse(result.ToString())
			cpt = cpt + 1
			' For example, matricule "AB" with stored counter 41 gives "AB_C00042"; counters
			' beyond five digits are not cut.
			Dim valeurCpt As string = (Variables_Globales.InfoUtilisateur.Matricule + "_C" + cpt.ToString().PadLeft(5, "0"c))
			
			Return valeurCpt
	End Function
	
End Class
