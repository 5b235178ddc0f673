' Creates or edits one estimate bound to a smart dataset, choosing its customer and saving it
' through an ISmartEstimate. For a new estimate, the constructor only reads the "EstimateId"
' counter and proposes the next number; the database counter is advanced later, in BtnOkClick. The
' customer key can come from the SourceChoixClient "Key" field or from the search dialog, and is
' shared through the current item of SmartDatasetCollectionCustomers. FormEstimateEditLoad must
' run before BtnOkClick, because it creates SmartEstimate, which the OK handler uses to save.
Imports System
Imports System.ComponentModel
Imports System.Drawing
Imports System.Windows.Forms
Imports Minetec.Components
Imports Minetec.Components.Toolkit
Imports Minetec.Business
Imports Minetec.Common
Imports Minetec.Common.Services
Imports Minetec.SmartDataset
Imports Minetec.DataAccess
Imports Minetec.DataLinks
Imports Minetec.Services.DB.Abs

Public Partial Class FormEstimateEdit
	
	Private _IsNew As Boolean
	Private _SmartDataset As ISmartDataset
	
	Private SmartEstimate As ISmartEstimate = Nothing
	''' <summary>
	''' Set once the database counter has been advanced, so that a second OK press after a failed
	''' save in the same form does not advance it again.
	''' </summary>
	Private _CompteurAvance As Boolean = False
	
	Public ID_Devis_pour_Revision As String
	Private frmWait As Frm_Wait
	
	Public Sub New()
		'
		' The Me.InitializeComponent call is required for Windows Forms designer support.
		'
		Me.InitializeComponent()
		
		
		_SmartDataset = smartDataSetBindingSource1.smartDataset
		
		_IsNew = False
	End Sub
	
	Public Sub New(smartDataset As ISmartDataset, isNew As Boolean)
		'
		' The Me.InitializeComponent call is required for Windows Forms designer support.
		'
		Me.InitializeComponent()
		
		
		_SmartDataset = smartDataset
		' When no dataset is passed, the binding source keeps the dataset it loaded from its
		' designer file, and _SmartDataset takes that dataset.
		If Not _SmartDataset Is Nothing Then
			smartDataSetBindingSource1.smartDataset = _SmartDataset
		Else
			_SmartDataset = smartDataSetBindingSource1.smartDataset
		End If
		_IsNew = isNew
		If _IsNew Then
			Dim EstimateId, PackageId As String
			EstimateId = ""
			PackageId = ""
			
			' Only reads the counter; if the form is cancelled, the database counter is left
			' unchanged.
			EstimateId = GetValeurCompteur("EstimateId")
			ID_Devis_pour_Revision = EstimateId
			_SmartDataset("EstimateId").Value = EstimateId
		End If
	End Sub
	
	Private Sub FormEstimateEditLoad(sender As Object, e As System.EventArgs)
		SmartEstimate = SmartBusinessService.CreateInstanceOfSmartEstimate(_SmartDataset, _IsNew)
		
		Dim connecterCombo As New ClsBindingControlLookUp(Me, True)
		
		If _IsNew = False Then
			' For an existing estimate, the customer key box starts on the customer of the current
			' estimate.
			SourceChoixClient.SmartDataset("Key").Value = SmartDatasetCollectionEstimates.SmartDatasetCurrent("CustomerId").Value
		End If
	End Sub
	
	
	
	Private Sub BtnOkClick(sender As Object, e As EventArgs)
		
		Try
			
			
			If (SmartDatasetCollectionCustomers.SmartDatasetCurrent Is Nothing) Then
				MessageBox.Show("Veuillez sélectionner un client pour ce devis.", "Information requise manquante", MessageBoxButtons.OK)
				Exit Sub
			End If
			
			Dim key As String
			' The typed or chosen key wins; when it is empty, the current customer's CustomerId is
			' used instead.
			key = SourceChoixClient.SmartDataset("Key").Value
			If key = "" Then
				key = SmartDatasetCollectionCustomers.SmartDatasetCurrent("CustomerId").Value
			End If
			
			Dim sdsCustomer As ISmartDataset = SmartDatasetCollectionCustomers.Get(key)
			SmartDatasetCollectionCustomers.SmartDatasetCurrent = sdsCustomer
			
			If _IsNew Then
				Dim dbquery As IDbQueryManager = ServicesManager.Services.GetService(Of IDbQueryManager)()
				Dim dba As IDataAccessManager = ServicesManager.Services.GetService(Of IDataAccessManager)()
				Dim query As String
				' Advancing the counter and creating the revision counter happen at most once per
				' form instance, even if the save later throws.
				If Not _CompteurAvance Then
					query = dbquery.GetQuery("Update_Compteur", "EstimateId")
					dba.GetDataAccess("System").ExecuteScalar(query)
					_CompteurAvance = True

					Creation_Compteur_Revision(ID_Devis_pour_Revision)
				End If
				
				' The region comes from a query keyed on the logged-in user and is written only
				' when the query returns a value.
				query = dbquery.GetQuery("DBQ_SECTEUR", BusinessHelper.IdLogin)
				Dim region = dba.GetDataAccess("System").ExecuteScalar(query)
				If region IsNot Nothing Then
					smartDataSetBindingSource1.SmartDataset.Root("Region").Value = region.ToString()
				End If


			
				Dim zipcode As String = ""
				zipcode = sdsCustomer("PostalCode").Value.ToString()
				smartDataSetBindingSource1.SmartDataset.Root("PostalCode").Value = zipcode
				
				smartDataSetBindingSource1.SmartDataset.Root("CustomerId").Value = key
			End If
			
			' These three fields are written for new and existing estimates alike, so a customer
			' changed while editing is saved on update.
			smartDataSetBindingSource1.SmartDataset.Root("PostalCode").Value = sdsCustomer("PostalCode").Value.ToString()
			smartDataSetBindingSource1.SmartDataset.Root("CustomerId").Value = key
			smartDataSetBindingSource1.SmartDataset.Root("CompanyName").Value = sdsCustomer("CompanyName").Value.ToString()
			
			' The estimate's primary key is read before saving; when it is empty, nothing is saved
			' and the form stays open without a message.
			Dim key2 As String = _SmartDataset(SmartDatasetCollectionEstimates.PrimaryKeyName).ToString
			
			SmartEstimate.LoadData(_SmartDataset)
			
			If (key2 <> "") Then
				If Not _IsNew Then
					SmartEstimate.Update()
				Else
					SmartEstimate.Add()
				End If
				key2 = _SmartDataset(SmartDatasetCollectionEstimates.PrimaryKeyName).ToString
				key2 = SmartDatasetCollectionEstimates.SmartDatasetCurrent(SmartDatasetCollectionEstimates.PrimaryKeyName).ToString
				' Makes the dataset just saved the current estimate, so the caller sees it after
				' DialogResult.OK.
				SmartDatasetCollectionEstimates.SmartDatasetCurrent = _SmartDataset
				
				Me.DialogResult = DialogResult.OK
				Me.Close()
			End If
			
		Catch ex As Exception
			' Any failure is shown as its message only; the form stays open for another try.
			System.Windows.Forms.MessageBox.Show(ex.Message)
		End Try
	End Sub
	
	Private Sub BtnCancelClick(sender As Object, e As EventArgs)
		Me.Close()
	End Sub
	
	Private Sub BtnSearchCustomerClick(sender As Object, e As EventArgs)
		' When the estimate already has a customer key that exists in the collection, that
		' customer is made current so the search starts on it.
		Dim key As String = _SmartDataset(SmartDatasetCollectionCustomers.PrimaryKeyName).ToString
		Dim sdsCustomer As ISmartDataset = Nothing
		If (key <> "") AndAlso SmartDatasetCollectionCustomers.Exists(key) Then
			sdsCustomer = SmartDatasetCollectionCustomers.Get(key)
			SmartDatasetCollectionCustomers.SmartDatasetCurrent = sdsCustomer
		End If
		If SearchCustomer() Then
			sdsCustomer = SmartDatasetCollectionCustomers.SmartDatasetCurrent
			If Not sdsCustomer Is Nothing Then
				' Copies the chosen customer into the key box, the name text box and the
				' estimate's customer key.
				SourceChoixClient.SmartDataset("Key").Value = sdsCustomer("CustomerId").Value
				textBox2.Text = CType(sdsCustomer("CompanyName").Value, String)
				
				_SmartDataset(SmartDatasetCollectionCustomers.PrimaryKeyName).Value = sdsCustomer(SmartDatasetCollectionCustomers.PrimaryKeyName).Value
			End If
		End If
	End Sub
	
	''' <summary>
	''' Returns the stored counter plus one, prefixed with "D" and padded to five digits: a stored
	''' 41 gives "D00042", and no row gives "D00001". Values of 100000 or more are not cut, and a
	''' non-numeric result makes Integer.Parse throw.
	''' </summary>
	Public Function GetValeurCompteur(ByVal TypeCompteur As String) As String
		Dim dbquery As IDbQueryManager = ServicesManager.Services.GetService(Of IDbQueryManager)()
		Dim dba As IDataAccessManager = ServicesManager.Services.GetService(Of IDataAccessManager)()
		
		Dim query As String = dbquery.GetQuery("Requete_Compteur", TypeCompteur)
		Dim result = dba.GetDataAccess("System").ExecuteScalar(query)
		Dim Valeur As Integer
		If result Is Nothing Then
			Valeur = 0
		Else
			Valeur = Integer.Parse(result.ToString())
		End If
		
		Valeur = Valeur + 1
		
		Dim NumData As String = "D" & Valeur.ToString().PadLeft(5, "0"c)
		
		Return NumData
	End Function
	
	''' <summary>
	''' Returns an empty string when the query yields no value.
	''' </summary>
	Public Function GetCodeCommercial(ByVal Idlogin As String) As String
		Dim dbquery As IDbQueryManager = ServicesManager.Services.GetService(Of IDbQueryManager)()
		Dim dba As IDataAccessManager = ServicesManager.Services.GetService(Of IDataAccessManager)()
		
		Dim query As String = dbquery.GetQuery("Requete_Commercial", Idlogin)
		Dim result = dba.GetDataAccess("System").ExecuteScalar(query)
		If result Is Nothing Then
			Return ("")
		Else
			Return (result.ToString())
		End If
		
	End Function
	
	''' <summary>
	''' Returns the next revision number, padded to two digits: a stored 3 gives "04", and an absent
	''' counter gives "01".
	''' </summary>
	Public Function GetCompteurRevision(ByVal Num_Devis As String) As String
		Dim dbquery As IDbQueryManager = ServicesManager.Services.GetService(Of IDbQueryManager)()
		Dim dba As IDataAccessManager = ServicesManager.Services.GetService(Of IDataAccessManager)()
		Dim Valeur As Integer = 0
		Dim query As String = dbquery.GetQuery("Verifier_Presence_Compteur", Num_Devis)
		Dim result = dba.GetDataAccess("System").ExecuteScalar(query)
		If result Is Nothing Then
			query = dbquery.GetQuery("Creer_Compteur_Revision", Num_Devis)
			Valeur = Valeur + 1
			Return Valeur.ToString().PadLeft(2, "0"c)
		Else
			Valeur = Integer.Parse(result.ToString())
			Valeur = Valeur + 1
			Return Valeur.ToString().PadLeft(2, "0"c)
		End If
		
	End Function
	
	''' <summary>
	''' Runs the query that creates the revision counter for the given estimate number; its scalar
	''' result is ignored.
	''' </summary>
	Public Sub Creation_Compteur_Revision(ByVal Num_Devis As String)
		Dim dbquery As IDbQueryManager = ServicesManager.Services.GetService(Of IDbQueryManager)()
		Dim dba As IDataAccessManager = ServicesManager.Services.GetService(Of IDataAccessManager)()
		
		Dim query As String = dbquery.GetQuery("Creer_Compteur_Revision", Num_Devis)
		Dim result = dba.GetDataAccess("System").ExecuteScalar(query)
		
	End Sub
	
	
	''' <summary>
	''' Lance le formulaire de recherche de client.
	''' </summary>
	Public Sub RechercheClient()
		' Follows the same steps as BtnSearchCustomerClick but updates only the estimate's
		' customer key, not the key box or the displayed name.
		Dim key As String = _SmartDataset(SmartDatasetCollectionCustomers.PrimaryKeyName).ToString
		Dim sdsCustomer As ISmartDataset = Nothing
		If (key <> "") AndAlso SmartDatasetCollectionCustomers.Exists(key) Then
			sdsCustomer = SmartDatasetCollectionCustomers.Get(key)
			SmartDatasetCollectionCustomers.SmartDatasetCurrent = sdsCustomer
		End If
		If SearchCustomer() Then
			sdsCustomer = SmartDatasetCollectionCustomers.SmartDatasetCurrent
			If Not sdsCustomer Is Nothing Then
				_SmartDataset(SmartDatasetCollectionCustomers.PrimaryKeyName).Value = sdsCustomer(SmartDatasetCollectionCustomers.PrimaryKeyName).Value
			End If
		End If
	End Sub
	
	
	
	''' <summary>
	''' Met à jour l'affichage.
	''' </summary>
	Private Sub MiseAJourUi(Finish As Boolean)
		
		' Only hides pictureBox1 when Finish is True; a False value changes nothing.
		If Finish Then
			If pictureBox1.Visible Then
				pictureBox1.Visible = False
			End If
		End If
	End Sub
	
	''' <summary>
	''' Has the same signature as MiseAJourUi, so that method can be bound to it.
	''' </summary>
	Public Delegate Sub MiseAJourUiDelegate(Finish As Boolean)
	
	
	
	Sub TextBox1Validating(ByVal sender As Object, ByVal e As CancelEventArgs)
		'Get the text entered by the user:
		Dim enteredText As String = SourceChoixClient.SmartDataset("Key").Value
		
		' Makes the typed key's customer current in the collection; the event is never cancelled,
		' so focus can leave whatever was typed.
		Dim sdsCustomer As ISmartDataset = SmartDatasetCollectionCustomers.Get(enteredText)
		SmartDatasetCollectionCustomers.SmartDatasetCurrent = sdsCustomer
		
	End Sub
End Class
