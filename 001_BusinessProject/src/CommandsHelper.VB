Imports Minetec.SmartDatasetCollection
Imports Minetec.Business
Imports Minetec.SmartDataset
Imports Minetec.Common
Imports Minetec.Common.Services
Imports System.Windows.Forms

Public Class CommandsHelper

#Region "Properties"

#Region "System services"

	Private Shared _SmartDatasetCollectionManager As ISmartDatasetCollectionManager
	Public Shared ReadOnly Property SmartDatasetCollectionManager As ISmartDatasetCollectionManager
		Get
			If _SmartDatasetCollectionManager Is Nothing Then
				_SmartDatasetCollectionManager = ServicesManager.Services.GetService(Of ISmartDatasetCollectionManager)()
			End If
			Return _SmartDatasetCollectionManager
		End Get
	End Property

	Private Shared _SmartDatasetCollectionEstimates As ISmartDatasetCollection
	Public Shared ReadOnly Property SmartDatasetCollectionEstimates As ISmartDatasetCollection
		Get
			If _SmartDatasetCollectionEstimates Is Nothing Then
				_SmartDatasetCollectionEstimates = SmartDatasetCollectionManager.Get("Estimates")
			End If
			Return _SmartDatasetCollectionEstimates
		End Get
	End Property

	Private Shared _SmartDatasetCollectionEstimatesLines As ISmartDatasetCollection
	Public Shared ReadOnly Property SmartDatasetCollectionEstimatesLines As ISmartDatasetCollection
		Get
			If _SmartDatasetCollectionEstimatesLines Is Nothing Then
				_SmartDatasetCollectionEstimatesLines = SmartDatasetCollectionManager.Get("EstimatesLines")
			End If
			Return _SmartDatasetCollectionEstimatesLines
		End Get
	End Property

	Private Shared _SmartDatasetCollectionOrders As ISmartDatasetCollection
	Public Shared ReadOnly Property SmartDatasetCollectionOrders As ISmartDatasetCollection
		Get
			If _SmartDatasetCollectionOrders Is Nothing Then
				_SmartDatasetCollectionOrders = SmartDatasetCollectionManager.Get("Orders")
			End If
			Return _SmartDatasetCollectionOrders
		End Get
	End Property

	Private Shared _SmartDatasetCollectionOrdersLines As ISmartDatasetCollection
	Public Shared ReadOnly Property SmartDatasetCollectionOrdersLines As ISmartDatasetCollection
		Get
			If _SmartDatasetCollectionOrdersLines Is Nothing Then
				_SmartDatasetCollectionOrdersLines = SmartDatasetCollectionManager.Get("OrdersLines")
			End If
			Return _SmartDatasetCollectionOrdersLines
		End Get
	End Property

	Private Shared _SmartDatasetCollectionUsers As ISmartDatasetCollection
	Public Shared ReadOnly Property SmartDatasetCollectionUsers As ISmartDatasetCollection
		Get
			If _SmartDatasetCollectionUsers Is Nothing Then
				_SmartDatasetCollectionUsers = SmartDatasetCollectionManager.Get("Users")
			End If
			Return _SmartDatasetCollectionUsers
		End Get
	End Property

	Private Shared _SmartDatasetCollectionCustomers As ISmartDatasetCollection
	Public Shared ReadOnly Property SmartDatasetCollectionCustomers As ISmartDatasetCollection
		Get
			If _SmartDatasetCollectionCustomers Is Nothing Then
				_SmartDatasetCollectionCustomers = SmartDatasetCollectionManager.Get("Customers")
			End If
			Return _SmartDatasetCollectionCustomers
		End Get
	End Property

	Private Shared _SmartBusinessService As ISmartBusinessService
	Public Shared ReadOnly Property SmartBusinessService As ISmartBusinessService
		Get
			If _SmartBusinessService Is Nothing Then
				_SmartBusinessService = ServicesManager.Services.GetService(Of ISmartBusinessService)()
			End If
			Return _SmartBusinessService
		End Get
	End Property

	Public Shared SmartEstimate As ISmartEstimate
	Public Shared SmartEstimateLine As ISmartEstimateLine
	Public Shared SmartOrder As ISmartOrder
	Public Shared SmartOrderLine As ISmartOrderLine
	Public Shared SmartUser As ISmartUser

	Public Shared Property SmartDatasetEstimate As ISmartDataset
	Public Shared Property SmartDatasetEstimateLine As ISmartDataset
	Public Shared Property SmartDatasetOrder As ISmartDataset
	Public Shared Property SmartDatasetOrderLine As ISmartDataset

#End Region

#End Region

#Region "SmartDatasetCollection Command"

	Public Shared Function OpenFormEditPresenter(ByVal SmartDatasetCollection As ISmartDatasetCollection, ByVal smartDataset As ISmartDataset, ByVal isNew As Boolean) As Windows.Forms.DialogResult
		Dim DialogResult As DialogResult = Windows.Forms.DialogResult.Cancel

		If SmartBusinessService.SmartCollectionPresenters.ContainsKey(SmartDatasetCollection.Name) Then
			DialogResult = BusinessHelper.OpenForm(SmartBusinessService.SmartCollectionPresenters(SmartDatasetCollection.Name).EditPresenter, smartDataset, isNew)
		End If

		Return DialogResult

	End Function

	Public Shared Function OpenFormSearchPresenter(ByVal SmartDatasetCollection As ISmartDatasetCollection, ByVal smartDataset As ISmartDataset, ByVal isNew As Boolean) As DialogResult
		Dim DialogResult As DialogResult = Windows.Forms.DialogResult.Cancel

		If SmartBusinessService.SmartCollectionPresenters.ContainsKey(SmartDatasetCollection.Name) Then
			DialogResult = BusinessHelper.OpenForm(SmartBusinessService.SmartCollectionPresenters(SmartDatasetCollection.Name).SearchPresenter, smartDataset, isNew)
		End If

		Return DialogResult

	End Function

#End Region

#Region "Tables Estimates || Orders"

#Region "Estimates"
	Public Shared Sub DisplayEstimates()
		Dim formName As String
		Dim collection As ISmartDatasetCollection = SmartDatasetCollectionEstimates
		formName = SmartBusinessService.SmartCollectionPresenters(collection.Name).SearchPresenter
		BusinessHelper.OpenForm(formName)
	End Sub

	Public Shared Sub NewEstimate()
		NewOrEditEstimate(True)
	End Sub
	Public Shared Sub EditEstimate()
		NewOrEditEstimate(False)
	End Sub
	Private Shared Sub NewOrEditEstimate(ByVal isNew As Boolean)
		Dim smartDataset As ISmartDataset = Nothing
		If isNew Then
			smartDataset = SmartDatasetFactory.CreateInstance(SmartDatasetCollectionEstimates.Schema)
		Else
			smartDataset = SmartDatasetCollectionEstimates.SmartDatasetCurrent
		End If

		Dim dres As DialogResult = OpenFormEditPresenter(SmartDatasetCollectionEstimates, smartDataset, isNew)

	End Sub

	Public Shared Function GetSmartDatasetEstimate(ByVal EstimateId As String, ByVal CreationIfNotExist As Boolean) As ISmartDataset
		Try
			Dim smartDataset As ISmartDataset = SmartDatasetCollectionEstimates.Get(EstimateId)
			If smartDataset Is Nothing Then
				If CreationIfNotExist Then
					smartDataset = SmartDatasetFactory.CreateInstance(SmartDatasetCollectionEstimates.Schema)
					smartDataset("EstimateId").Value = EstimateId
					smartDataset("CreatedBy").Value = ParamsStartUp.UserName
					smartDataset("ModifiedBy").Value = ParamsStartUp.UserName
					smartDataset("CreatedDate").Value = DateTime.Now
					smartDataset("ModifiedDate").Value = DateTime.Now
					SmartDatasetCollectionEstimates.Add(smartDataset)
				End If
			End If
			Return smartDataset
		Catch ex As Exception
			BusinessHelper.Error(ex.Message, "GetSmartDatasetEstimate")
		End Try
		Return Nothing
	End Function

	Public Shared Function GetSmartDatasetEstimateLine(ByVal EstimateId As String, ByVal Line As Integer) As ISmartDataset
		Try
			Dim filterString As String = ""
			filterString = "EstimatesLines.EstimateId = " & SqlStringHelper.DoubleQuotes(EstimateId)
			filterString &= " AND EstimatesLines.Line = " & Line

			Dim items = SmartDatasetCollectionEstimatesLines.Select(filterString)
			Dim smartDataset As ISmartDataset = Nothing
			If items.Any() Then
				smartDataset = items.First()
			End If
			Return smartDataset
		Catch ex As Exception
			BusinessHelper.Error(ex.Message, "GetSmartDatasetEstimate")
		End Try
		Return Nothing
	End Function

	Public Shared Sub DeleteEstimate()
		Dim SmartDataset As ISmartDataset = SmartDatasetCollectionEstimates.SmartDatasetCurrent
		If SmartDataset Is Nothing Then Exit Sub
		Dim QuestionLibelle As String = "Voulez vous supprimer le devis sélectionné ?"
		Dim Titre As String = "Suppression ..."
		Dim dres As DialogResult = BusinessHelper.Question(QuestionLibelle, Titre)
		If dres = Windows.Forms.DialogResult.OK Then
			'Charge le business
			Dim SmartEstimate As ISmartEstimate = SmartBusinessService.CreateInstanceOfSmartEstimate(SmartDataset, False)
			SmartEstimate.Delete()
		End If
	End Sub
	Public Shared Sub DeleteEstimate(ByVal EstimateId As String)
		Try
			Dim filterString As String = ""
			filterString = "Estimates.EstimateId = " & SqlStringHelper.DoubleQuotes(EstimateId)
			BusinessHelper.DeleteElementsSmartDatasetCollectionBusiness("Estimates", filterString)
		Catch ex As Exception
			BusinessHelper.Error(ex.Message, "DeleteEstimate")
		End Try
	End Sub
	Public Shared Function RenameEstimate(ByVal EstimateId As String, ByVal EstimateIdNew As String) As Boolean

		If String.IsNullOrEmpty(EstimateId) Then Throw New Exception("Le numéro devis source n'a pas été renseigné !")
		If String.IsNullOrEmpty(EstimateIdNew) Then Throw New Exception("Le numéro devis cible n'a pas été renseigné !")

		Dim EstimateSrc As ISmartDataset = GetSmartDatasetEstimate(EstimateId, False)
		If EstimateSrc Is Nothing Then Throw New Exception("Devis " & EstimateId & " non trouvé !")

		Dim EstimateDest As ISmartDataset = GetSmartDatasetEstimate(EstimateIdNew, False)
		If EstimateDest IsNot Nothing Then Throw New Exception("Devis " & EstimateIdNew & " déjà existant !")
		Dim SmartEstimate As ISmartEstimate = SmartBusinessService.CreateInstanceOfSmartEstimate(EstimateSrc, False)
		SmartEstimate.EstimateId = EstimateIdNew
		SmartEstimate.Update()

		Return True
	End Function
	Public Shared Function DuplicateEstimate(ByVal EstimateId As String, ByVal IdNew As String, ByVal ToOrder As Boolean) As Boolean

		If String.IsNullOrEmpty(EstimateId) Then Throw New Exception("Le numéro devis source n'a pas été renseigné !")
		If String.IsNullOrEmpty(IdNew) Then Throw New Exception("Le numéro devis cible n'a pas été renseigné !")

		If EstimateId = IdNew AndAlso ToOrder = False Then Return False

		Dim EstimateSrc As ISmartDataset = GetSmartDatasetEstimate(EstimateId, False)
		If EstimateSrc Is Nothing Then Throw New Exception("Devis " & EstimateId & " non trouvé !")

		If ToOrder = False Then
			Dim EstimateDest As ISmartDataset = GetSmartDatasetEstimate(IdNew, False)
			If EstimateDest IsNot Nothing Then Throw New Exception("Devis " & IdNew & " déjà existant !")
			EstimateDest = EstimateSrc
			EstimateDest("EstimateId").Value = IdNew

			Dim SmartEstimate As ISmartEstimate = SmartBusinessService.CreateInstanceOfSmartEstimate(EstimateDest, True)
			SmartEstimate.Add()
		Else
			Dim OrderDest As ISmartDataset = GetSmartDatasetOrder(IdNew, False)
			If OrderDest IsNot Nothing Then Throw New Exception("Commande " & IdNew & " déjà existant !")
			OrderDest = GetSmartDatasetOrder(IdNew, True)
			If OrderDest Is Nothing Then Throw New Exception("Création de la commande " & IdNew & " échouée !")

			Dim SmartOrder As ISmartOrder = SmartBusinessService.CreateInstanceOfSmartOrder(OrderDest, False)

			For Each smartData As ISmartData In EstimateSrc
				Try
					Dim OrderDestColumn As ISmartData = OrderDest(smartData.Name)
					OrderDestColumn.Value = smartData.Value
				Catch ex As Exception

				End Try
			Next
			SmartOrder.Update()
		End If

		Return True
	End Function

	Public Shared Function DuplicateEstimateLines(ByVal EstimateId As String, ByVal line As Integer, ByVal IdNew As String, ByVal lineNew As Integer, ByVal ToOrder As Boolean) As Boolean

		Dim filterString As String = "EstimatesLines.EstimateId = " & SqlStringHelper.DoubleQuotes(EstimateId)
		If line > 0 Then
			filterString &= " AND EstimatesLines.Line = " & line
		End If

		If EstimateId <> IdNew OrElse ToOrder = True Then
			DuplicateEstimate(EstimateId, IdNew, ToOrder)
		End If

		Dim items = SmartDatasetCollectionEstimatesLines.Select(filterString)

		If items.Any() Then
			For Each Item As ISmartDataset In items
				If String.IsNullOrEmpty(IdNew) Then IdNew = EstimateId
				If ToOrder = False Then
					Dim ItemNew As ISmartDataset = Item
					ItemNew("EstimateId").Value = IdNew
					Dim SmartEstimateLine As ISmartEstimateLine = Nothing
					SmartEstimateLine = SmartBusinessService.CreateInstanceOfSmartEstimateLine(ItemNew, True)

					If lineNew > 0 Then
						SmartEstimateLine.Line = lineNew
					ElseIf EstimateId = IdNew Then
						SmartEstimateLine.Line = SmartEstimateLine.GetNewNumberLine()
					End If

					SmartEstimateLine.Add()

				Else
					Dim ItemNew As ISmartDataset = SmartDatasetFactory.CreateInstance(SmartDatasetCollectionOrdersLines.Schema)
					Dim SmarOrderLine As ISmartOrderLine = SmartBusinessService.CreateInstanceOfSmartOrderLine(ItemNew, True)
					For Each smartData As ISmartData In Item
						Try
							Dim ItemNewColumn As ISmartData = ItemNew(smartData.Name)
							ItemNewColumn.Value = smartData.Value
						Catch ex As Exception

						End Try
					Next
					If lineNew > 0 Then
						SmarOrderLine.Line = lineNew
					End If
					SmarOrderLine.OrderId = IdNew
					SmarOrderLine.Add()
				End If


				If line > 0 Then
					Return True
				End If
			Next
		End If
		Return True
	End Function

	Public Shared Sub DisplayEstimateLines()
		Dim formName As String
		Dim collection As ISmartDatasetCollection = SmartDatasetCollectionEstimatesLines
		formName = "FormEstimateLines"
		BusinessHelper.OpenForm(formName)
	End Sub

	Public Shared Sub NewEstimateLine(ByVal SmartEstimate As ISmartEstimate, ByVal smartDatasetConfigurationName As String, ByVal smartDatasetTechnicalDataName As String, ByVal formName As String)
		NewEstimateLine(SmartEstimate, -1, smartDatasetConfigurationName, smartDatasetTechnicalDataName, formName)
	End Sub

	Public Shared Sub NewEstimateLine(ByVal SmartEstimate As ISmartEstimate, ByVal Line As Integer, ByVal smartDatasetConfigurationName As String, ByVal smartDatasetTechnicalDataName As String, ByVal formName As String)
		Dim smartDatasetConfiguration As ISmartDataset = Nothing
		Dim smartDatasetTechnicalData As ISmartDataset = Nothing
		Dim smartDataset As ISmartDataset = Nothing

		smartDataset = SmartDatasetFactory.CreateInstance(SmartDatasetCollectionEstimatesLines.Schema)
		SmartDatasetEstimateLine = smartDataset
		Dim SmartEstimateLine As ISmartEstimateLine = SmartBusinessService.CreateInstanceOfSmartEstimateLine(smartDataset, True)
		SmartEstimateLine.EstimateId = SmartEstimate.EstimateId
		CommandsHelper.SmartEstimateLine = SmartEstimateLine

		If Line <= 0 Then
			SmartEstimateLine.Line = SmartEstimateLine.GetNewNumberLine()
		Else
			SmartEstimateLine.Line = Line
		End If

		SmartEstimateLine.FormName = formName

		SmartEstimateLine.ConfigurationName = smartDatasetConfigurationName
		SmartEstimateLine.TechnicalDataName = smartDatasetTechnicalDataName

		If Not String.IsNullOrEmpty(smartDatasetConfigurationName) Then
			smartDatasetConfiguration = BusinessHelper.CreateSmartDataSetFromFile(smartDatasetConfigurationName)
		End If
		If Not String.IsNullOrEmpty(smartDatasetTechnicalDataName) Then
			smartDatasetTechnicalData = BusinessHelper.CreateSmartDataSetFromFile(smartDatasetTechnicalDataName)
		End If
		Dim dres As DialogResult = DialogResult.OK

		If Not String.IsNullOrEmpty(formName) Then
			dres = DialogResult.Cancel
			Dim form As IFormBusiness
			Try
				form = BusinessHelper.OpenFormConfiguration(formName, smartDatasetConfiguration, smartDatasetTechnicalData, True)
				If form.ValidationOk Then
					SmartEstimateLine.ConfigurationData = BusinessHelper.SerializeSmartDataSetToText(form.SmartDatasetConfiguration)
					SmartEstimateLine.TechnicalData = BusinessHelper.SerializeSmartDataSetToText(form.SmartDatasetTechnicalData)

					dres = DialogResult.OK
				End If
			Catch ex As Exception

			End Try

		End If
		If dres = Windows.Forms.DialogResult.OK Then
			Try
				DeleteEstimateLine(SmartEstimateLine.EstimateId, SmartEstimateLine.Line)
				SmartEstimateLine.Add()
				SmartDatasetCollectionEstimatesLines.SmartDatasetCurrent = smartDataset

			Catch ex As Exception
				BusinessHelper.Error(ex.Message, "Edition d'une configuration")
			End Try
		End If

	End Sub

	Public Shared Sub EditEstimateLine(ByVal SmartEstimate As ISmartEstimate, ByVal SmartEstimateLigne As ISmartEstimateLine)
		Dim formName As String = ""
		Dim smartDatasetConfiguration As ISmartDataset = Nothing
		Dim smartDatasetTechnicalData As ISmartDataset = Nothing
		SmartEstimateLine = SmartEstimateLigne

		formName = "Frm_Nomenclature"

		Try
			smartDatasetConfiguration = BusinessHelper.CreateSmartDataSetFromText(SmartEstimateLigne.ConfigurationData)

		Catch ex As Exception
			BusinessHelper.Error(ex.Message, "Chargement de SmartDatasetConfiguration")
			Exit Sub
		End Try

		Try
			smartDatasetTechnicalData = BusinessHelper.CreateSmartDataSetFromText(SmartEstimateLigne.TechnicalData)
		Catch ex As Exception
			BusinessHelper.Error(ex.Message, "Chargement de smartDatasetTechnicalData")
			Exit Sub
		End Try

		Dim dres As DialogResult = Windows.Forms.DialogResult.OK
		If String.IsNullOrEmpty(formName) = False Then

			Try
				dres = Windows.Forms.DialogResult.Cancel
				Dim form As IFormBusiness
				form = BusinessHelper.OpenFormConfiguration(formName, smartDatasetConfiguration, smartDatasetTechnicalData, True)
				If form.ValidationOk Then
					SmartEstimateLigne.ConfigurationData = BusinessHelper.SerializeSmartDataSetToText(form.SmartDatasetConfiguration)
					SmartEstimateLigne.TechnicalData = BusinessHelper.SerializeSmartDataSetToText(form.SmartDatasetTechnicalData)
					dres = Windows.Forms.DialogResult.OK
				End If
			Catch ex As Exception
				dres = Windows.Forms.DialogResult.Cancel
			End Try
		End If

		If dres = Windows.Forms.DialogResult.OK Then
			Try
				SmartEstimateLigne.Update()
				SmartDatasetCollectionEstimatesLines.SmartDatasetCurrent = SmartDatasetCollectionEstimatesLines.Get(SmartEstimateLigne.Guid)
			Catch ex As Exception
				BusinessHelper.Error(ex.Message, "Edition d'une configuration")
			End Try

		End If

	End Sub

	Public Shared Sub DeleteEstimateLine()

		Dim SmartDataset As ISmartDataset = SmartDatasetCollectionEstimatesLines.SmartDatasetCurrent
		If SmartDataset Is Nothing Then
			BusinessHelper.Error("Aucune ligne de devis à supprimer !", "Suppression")
		Else
			'Charge le business
			Dim SmartEstimateLine As ISmartEstimateLine = SmartBusinessService.CreateInstanceOfSmartEstimateLine(SmartDataset, False)
			Dim QuestionLibelle As String = "Voulez vous supprimer l'enregistrement sélectionné ?"
			Dim Titre As String = "Suppression ..."
			Dim dres As DialogResult = BusinessHelper.Question(QuestionLibelle, Titre)
			If dres = Windows.Forms.DialogResult.OK Then
				SmartEstimateLine.Delete()
			End If
		End If
	End Sub

	Public Shared Sub DeleteEstimateLine(ByVal EstimateId As String, ByVal Line As Integer)
		Try
			Dim filterString As String = ""
			filterString = "EstimatesLines.EstimateId = " & SqlStringHelper.DoubleQuotes(EstimateId)
			filterString &= " AND EstimatesLines.Line = " & Line
			BusinessHelper.DeleteElementsSmartDatasetCollectionBusiness("EstimatesLines", filterString)
		Catch ex As Exception
			BusinessHelper.Error(ex.Message, "DeleteEstimateLine")
		End Try
	End Sub

	Public Shared Sub DisplayEstimateConfiguration()
		Dim SmartDataset As ISmartDataset = SmartDatasetCollectionEstimatesLines.SmartDatasetCurrent
		If SmartDataset Is Nothing Then Exit Sub
		Dim SmartEstimateLine As ISmartEstimateLine = SmartBusinessService.CreateInstanceOfSmartEstimateLine(SmartDataset, False)
		BusinessHelper.OpenForm("FormConfigurationData", New Object() {SmartEstimateLine})
	End Sub

	Public Shared Sub DisplayEstimateTechnicalData()
		Dim SmartDataset As ISmartDataset = SmartDatasetCollectionEstimatesLines.SmartDatasetCurrent
		If SmartDataset Is Nothing Then Exit Sub
		Dim SmartEstimateLine As ISmartEstimateLine = SmartBusinessService.CreateInstanceOfSmartEstimateLine(SmartDataset, False)
		BusinessHelper.OpenForm("FormTechnicalData", New Object() {SmartEstimateLine})
	End Sub

	Public Shared Sub EditEstimateByCommandLine()
		Dim SmartDataset As ISmartDataset = Nothing
		If SmartDatasetCollectionEstimates Is Nothing Then
			BusinessHelper.Error("Service SmartDatasetCollectionEstimates non trouvé", "Erreur")
			Environment.Exit(0)
		End If
		If SmartDatasetCollectionEstimatesLines Is Nothing Then
			BusinessHelper.Error("Service SmartDatasetCollectionEstimatesLines non trouvé", "Erreur")
			Environment.Exit(0)
		End If
		'charge le devis meme s'il n'existe pas
		SmartDataset = GetSmartDatasetEstimate(ParamsStartUp.EstimateId, True)
		If SmartDataset IsNot Nothing Then
			SmartEstimate = SmartBusinessService.CreateInstanceOfSmartEstimate(SmartDataset, False)
		End If
		If SmartEstimate Is Nothing Then
			BusinessHelper.Error("Devis '" & ParamsStartUp.EstimateId & "' non trouvé ", "Erreur")
			Environment.Exit(0)
		End If

		If ParamsStartUp.LineNumber > 0 Then
			SmartDatasetEstimateLine = GetSmartDatasetEstimateLine(ParamsStartUp.EstimateId, ParamsStartUp.LineNumber)
			If SmartDatasetEstimateLine Is Nothing Then
				ParamsStartUp.OperationMode = "A"
			End If
			Select Case ParamsStartUp.OperationMode
				Case "M" 'modify Line
					'Charge le business
					SmartEstimateLine = SmartBusinessService.CreateInstanceOfSmartEstimateLine(SmartDatasetEstimateLine, False)
					EditEstimateLine(SmartEstimate, SmartEstimateLine)

				Case "D"
					'duplication
					If String.IsNullOrEmpty(ParamsStartUp.EstimateTargetId) = False Then
						DuplicateEstimateLines(ParamsStartUp.EstimateId, ParamsStartUp.LineNumber, ParamsStartUp.EstimateTargetId, ParamsStartUp.LineTargetNumber, False)
					ElseIf String.IsNullOrEmpty(ParamsStartUp.OrderTargetId) = False Then
						DuplicateEstimateLines(ParamsStartUp.EstimateId, ParamsStartUp.LineNumber, ParamsStartUp.OrderTargetId, ParamsStartUp.LineTargetNumber, False)

					End If
				Case "S" 'supprimer la ligne
					DeleteEstimateLine(ParamsStartUp.EstimateId, ParamsStartUp.LineNumber)

				Case Else 'new Line
					NewEstimateLine(SmartEstimate, ParamsStartUp.LineNumber, "", "", ParamsStartUp.FormName)
			End Select

		Else 'mode table avec ou plusieurs lignes
			ParamsStartUp.MultiLinesMode = True
			Select Case ParamsStartUp.OperationMode
				Case "A" 'new Line
					SmartDatasetEstimate = GetSmartDatasetEstimate(ParamsStartUp.EstimateId, True)
					SmartDatasetCollectionEstimates.SmartDatasetCurrent = SmartDatasetEstimate
					BusinessHelper.OpenForm(ParamsStartUp.FormName)

				Case "M" 'modify Line
					'Charge le business
					SmartDatasetEstimate = GetSmartDatasetEstimate(ParamsStartUp.EstimateId, True)
					SmartDatasetCollectionEstimates.SmartDatasetCurrent = SmartDatasetEstimate
					BusinessHelper.OpenForm(ParamsStartUp.FormName)

				Case "D"
					'duplication
					If String.IsNullOrEmpty(ParamsStartUp.EstimateTargetId) = False Then
						DuplicateEstimate(ParamsStartUp.EstimateId, ParamsStartUp.EstimateTargetId, False)
					ElseIf String.IsNullOrEmpty(ParamsStartUp.OrderTargetId) = False Then
						DuplicateEstimate(ParamsStartUp.EstimateId, ParamsStartUp.OrderTargetId, False)
					End If
				Case "S" 'supprimer le devis
					DeleteEstimate(ParamsStartUp.EstimateId)
			End Select

		End If

	End Sub

	Public Shared Sub UpdateValidationEstimatePGIByCommandsLine()
		RenameEstimate(ParamsStartUp.NumberBPP, ParamsStartUp.NumberBPPTarget)
	End Sub

#End Region

#Region "Orders"
	Public Shared Sub DisplayOrders()
		Dim formName As String
		Dim collection As ISmartDatasetCollection = SmartDatasetCollectionOrders
		formName = SmartBusinessService.SmartCollectionPresenters(collection.Name).SearchPresenter
		BusinessHelper.OpenForm(formName)
	End Sub

	Public Shared Sub NewOrder()
		NewOrEditOrder(True)
	End Sub
	Public Shared Sub EditOrder()
		NewOrEditOrder(False)
	End Sub
	Private Shared Sub NewOrEditOrder(ByVal isNew As Boolean)
		Dim smartDataset As ISmartDataset = Nothing
		If isNew Then
			smartDataset = SmartDatasetFactory.CreateInstance(SmartDatasetCollectionOrders.Schema)
		Else
			smartDataset = SmartDatasetCollectionOrders.SmartDatasetCurrent
		End If

		Dim dres As DialogResult = OpenFormEditPresenter(SmartDatasetCollectionOrders, smartDataset, isNew)

	End Sub

	Public Shared Function GetSmartDatasetOrder(ByVal OrderId As String, ByVal CreationIfNotExist As Boolean) As ISmartDataset
		Try
			Dim smartDataset As ISmartDataset = SmartDatasetCollectionOrders.Get(OrderId)
			If smartDataset Is Nothing Then
				If CreationIfNotExist Then
					smartDataset = SmartDatasetFactory.CreateInstance(SmartDatasetCollectionOrders.Schema)
					smartDataset("OrderId").Value = OrderId
					smartDataset("CreatedBy").Value = ParamsStartUp.UserName
					smartDataset("ModifiedBy").Value = ParamsStartUp.UserName
					smartDataset("CreatedDate").Value = DateTime.Now
					smartDataset("ModifiedDate").Value = DateTime.Now
					SmartDatasetCollectionOrders.Add(smartDataset)
				End If
			End If
			Return smartDataset
		Catch ex As Exception
			BusinessHelper.Error(ex.Message, "GetSmartDatasetOrder")
		End Try
		Return Nothing
	End Function

	Public Shared Function GetSmartDatasetOrderLine(ByVal OrderId As String, ByVal Line As Integer) As ISmartDataset
		Try
			Dim filterString As String = ""
			filterString = "OrdersLines.OrderId = " & SqlStringHelper.DoubleQuotes(OrderId)
			filterString &= " AND OrdersLines.Line = " & Line
			Dim items = SmartDatasetCollectionOrdersLines.Select(filterString)
			Dim smartDataset As ISmartDataset = Nothing
			If items.Any() Then
				smartDataset = items.First()
			End If
			Return smartDataset
		Catch ex As Exception
			BusinessHelper.Error(ex.Message, "GetSmartDatasetOrder")
		End Try
		Return Nothing
	End Function

	Public Shared Sub DeleteOrder()

		Dim SmartDataset As ISmartDataset = SmartDatasetCollectionOrders.SmartDatasetCurrent
		If SmartDataset Is Nothing Then Exit Sub
		Dim QuestionLibelle As String = "Voulez vous supprimer l'enregistrement sélectionné ?"
		Dim Titre As String = "Suppression ..."
		Dim dres As DialogResult = BusinessHelper.Question(QuestionLibelle, Titre)
		If dres = Windows.Forms.DialogResult.OK Then
			'Charge le business
			Dim SmartOrder As ISmartOrder = SmartBusinessService.CreateInstanceOfSmartOrder(SmartDataset, False)
			SmartOrder.Delete()
		End If
	End Sub
	Public Shared Sub DeleteOrder(ByVal OrderId As String)
		Try
			Dim filterString As String = ""
			filterString = "Orders.OrderId = " & SqlStringHelper.DoubleQuotes(OrderId)
			BusinessHelper.DeleteElementsSmartDatasetCollectionBusiness("Orders", filterString)
		Catch ex As Exception
			BusinessHelper.Error(ex.Message, "DeleteOrder")
		End Try
	End Sub
	Public Shared Function RenameOrder(ByVal OrderId As String, ByVal OrderIdNew As String) As Boolean

		If String.IsNullOrEmpty(OrderId) Then Throw New Exception("Le numéro commande source n'a pas été renseigné !")
		If String.IsNullOrEmpty(OrderIdNew) Then Throw New Exception("Le numéro commande cible n'a pas été renseigné !")

		Dim OrderSrc As ISmartDataset = GetSmartDatasetOrder(OrderId, False)
		If OrderSrc Is Nothing Then Throw New Exception("Commande " & OrderId & " non trouvé !")

		Dim OrderDest As ISmartDataset = GetSmartDatasetOrder(OrderIdNew, False)
		If OrderDest IsNot Nothing Then Throw New Exception("Commande " & OrderIdNew & " déjà existant !")
		Dim SmartOrder As ISmartOrder = SmartBusinessService.CreateInstanceOfSmartOrder(OrderSrc, False)
		SmartOrder.OrderId = OrderIdNew
		SmartOrder.Update()

		Return True
	End Function
	Public Shared Function DuplicateOrder(ByVal OrderId As String, ByVal IdNew As String, ByVal ToEstimate As Boolean) As Boolean

		If String.IsNullOrEmpty(OrderId) Then Throw New Exception("Le numéro commande source n'a pas été renseigné !")
		If String.IsNullOrEmpty(IdNew) Then Throw New Exception("Le numéro commande cible n'a pas été renseigné !")

		If OrderId = IdNew AndAlso ToEstimate = False Then Return False

		Dim OrderSrc As ISmartDataset = GetSmartDatasetOrder(OrderId, False)
		If OrderSrc Is Nothing Then Throw New Exception("Commande " & OrderId & " non trouvé !")

		If ToEstimate = False Then
			Dim OrderDest As ISmartDataset = GetSmartDatasetOrder(IdNew, False)
			If OrderDest IsNot Nothing Then Throw New Exception("Commande " & IdNew & " déjà existant !")
			OrderDest = OrderSrc
			OrderDest("OrderId").Value = IdNew
			Dim SmartOrder As ISmartOrder = SmartBusinessService.CreateInstanceOfSmartOrder(OrderDest, True)
			SmartOrder.Add()
		Else
			Dim EstimateDest As ISmartDataset = GetSmartDatasetEstimate(IdNew, False)
			If EstimateDest IsNot Nothing Then Throw New Exception("Commande " & IdNew & " déjà existant !")
			EstimateDest = GetSmartDatasetEstimate(IdNew, True)
			If EstimateDest Is Nothing Then Throw New Exception("Création de la commande " & IdNew & " échouée !")

			Dim SmartOrder As ISmartEstimate = SmartBusinessService.CreateInstanceOfSmartEstimate(EstimateDest, False)

			For Each smartData As ISmartData In OrderSrc
				Try
					Dim OrderDestColumn As ISmartData = EstimateDest(smartData.Name)
					OrderDestColumn.Value = smartData.Value
				Catch ex As Exception

				End Try
			Next
			SmartOrder.Update()
		End If

		Return True
	End Function

	Public Shared Function DuplicateOrderLines(ByVal OrderId As String, ByVal line As Integer, ByVal IdNew As String, ByVal lineNew As Integer, ByVal ToEstimate As Boolean) As Boolean

		Dim filterString As String = "OrdersLines.OrderId = " & SqlStringHelper.DoubleQuotes(OrderId)
		If line > 0 Then
			filterString &= " AND OrdersLines.Line = " & line
		End If

		If OrderId <> IdNew OrElse ToEstimate = True Then
			DuplicateOrder(OrderId, IdNew, ToEstimate)
		End If

		Dim items = SmartDatasetCollectionOrdersLines.Select(filterString)

		If items.Any() Then
			For Each Item As ISmartDataset In items
				If String.IsNullOrEmpty(IdNew) Then IdNew = OrderId
				If ToEstimate = False Then
					Dim ItemNew As ISmartDataset = Item
					ItemNew("OrderId").Value = IdNew
					Dim SmartOrderLine As ISmartOrderLine = Nothing
					SmartOrderLine = SmartBusinessService.CreateInstanceOfSmartOrderLine(ItemNew, True)

					If lineNew > 0 Then
						SmartOrderLine.Line = lineNew
					ElseIf OrderId = IdNew Then
						SmartOrderLine.Line = SmartOrderLine.GetNewNumberLine()
					End If

					SmartOrderLine.Add()

				Else
					Dim ItemNew As ISmartDataset = SmartDatasetFactory.CreateInstance(SmartDatasetCollectionEstimatesLines.Schema)
					Dim SmartEstimateLine As ISmartEstimateLine = SmartBusinessService.CreateInstanceOfSmartEstimateLine(ItemNew, True)
					For Each smartData As ISmartData In Item
						Try
							Dim ItemNewColumn As ISmartData = ItemNew(smartData.Name)
							ItemNewColumn.Value = smartData.Value
						Catch ex As Exception

						End Try
					Next
					If lineNew > 0 Then
						SmartEstimateLine.Line = lineNew
					End If
					SmartEstimateLine.EstimateId = IdNew
					SmartEstimateLine.Add()
				End If


				If line > 0 Then
					Return True
				End If
			Next
		End If

		Return True
	End Function

	Public Shared Sub DisplayOrderLines()
		Dim formName As String
		Dim collection As ISmartDatasetCollection = SmartDatasetCollectionOrdersLines
		formName = "FormOrderLines"
		BusinessHelper.OpenForm(formName)
	End Sub

	Public Shared Sub NewOrderLine(ByVal SmartOrder As ISmartOrder, ByVal smartDatasetConfigurationName As String, ByVal smartDatasetTechnicalDataName As String, ByVal formName As String)
		NewOrderLine(SmartOrder, -1, smartDatasetConfigurationName, smartDatasetTechnicalDataName, formName)
	End Sub

	Public Shared Sub NewOrderLine(ByVal SmartOrder As ISmartOrder, ByVal Line As Integer, ByVal smartDatasetConfigurationName As String, ByVal smartDatasetTechnicalDataName As String, ByVal formName As String)
		Dim smartDatasetConfiguration As ISmartDataset = Nothing
		Dim smartDatasetTechnicalData As ISmartDataset = Nothing
		Dim smartDataset As ISmartDataset = Nothing

		smartDataset = SmartDatasetFactory.CreateInstance(SmartDatasetCollectionOrdersLines.Schema)
		Dim SmartOrderLine As ISmartOrderLine = SmartBusinessService.CreateInstanceOfSmartOrderLine(smartDataset, True)
		SmartOrderLine.OrderId = SmartOrder.OrderId

		If Line <= 0 Then
			SmartOrderLine.Line = SmartOrderLine.GetNewNumberLine()
		Else
			SmartOrderLine.Line = Line
		End If

		SmartOrderLine.FormName = formName

		SmartOrderLine.ConfigurationName = smartDatasetConfigurationName
		SmartOrderLine.TechnicalDataName = smartDatasetTechnicalDataName

		If Not String.IsNullOrEmpty(smartDatasetConfigurationName) Then
			smartDatasetConfiguration = BusinessHelper.CreateSmartDataSetFromFile(smartDatasetConfigurationName)
		End If
		If Not String.IsNullOrEmpty(smartDatasetTechnicalDataName) Then
			smartDatasetTechnicalData = BusinessHelper.CreateSmartDataSetFromFile(smartDatasetTechnicalDataName)
		End If
		Dim dres As DialogResult = DialogResult.OK

		If Not String.IsNullOrEmpty(formName) Then
			dres = DialogResult.Cancel
			Dim form As IFormBusiness
			Try
				form = BusinessHelper.OpenFormConfiguration(formName, smartDatasetConfiguration, smartDatasetTechnicalData, True)
				If form.ValidationOk Then
					SmartOrderLine.ConfigurationData = BusinessHelper.SerializeSmartDataSetToText(form.SmartDatasetConfiguration)
					SmartOrderLine.TechnicalData = BusinessHelper.SerializeSmartDataSetToText(form.SmartDatasetTechnicalData)

					dres = DialogResult.OK
				End If
			Catch ex As Exception

			End Try

		End If
		If dres = Windows.Forms.DialogResult.OK Then
			Try
				DeleteOrderLine(SmartOrderLine.OrderId, SmartOrderLine.Line)
				SmartOrderLine.Add()
				SmartDatasetCollectionOrdersLines.SmartDatasetCurrent = smartDataset

			Catch ex As Exception
				BusinessHelper.Error(ex.Message, "Edition d'une configuration")
			End Try
		End If

	End Sub

	Public Shared Sub EditOrderLine(ByVal SmartOrder As ISmartOrder, ByVal SmartOrderLigne As ISmartOrderLine)
		Dim formName As String = ""
		Dim smartDatasetConfiguration As ISmartDataset = Nothing
		Dim smartDatasetTechnicalData As ISmartDataset = Nothing

		formName = SmartOrderLigne.FormName

		Try
			smartDatasetConfiguration = BusinessHelper.CreateSmartDataSetFromText(SmartOrderLigne.ConfigurationData)

		Catch ex As Exception
			BusinessHelper.Error(ex.Message, "Chargement de SmartDatasetConfiguration")
			Exit Sub
		End Try

		Try
			smartDatasetTechnicalData = BusinessHelper.CreateSmartDataSetFromText(SmartOrderLigne.TechnicalData)
		Catch ex As Exception
			BusinessHelper.Error(ex.Message, "Chargement de smartDatasetTechnicalData")
			Exit Sub
		End Try

		Dim dres As DialogResult = Windows.Forms.DialogResult.OK
		If String.IsNullOrEmpty(formName) = False Then
			dres = Windows.Forms.DialogResult.Cancel
			Try
				Dim form As IFormBusiness
				form = BusinessHelper.OpenFormConfiguration(formName, smartDatasetConfiguration, smartDatasetTechnicalData, False)
				If form.ValidationOk Then
					SmartOrderLigne.ConfigurationData = BusinessHelper.SerializeSmartDataSetToText(form.SmartDatasetConfiguration)
					SmartOrderLigne.TechnicalData = BusinessHelper.SerializeSmartDataSetToText(form.SmartDatasetTechnicalData)
					dres = Windows.Forms.DialogResult.OK
				End If
			Catch ex As Exception

			End Try
		End If

		If dres = Windows.Forms.DialogResult.OK Then
			Try
				SmartOrderLigne.Update()
			Catch ex As Exception
				BusinessHelper.Error(ex.Message, "Edition d'une configuration")
			End Try

		End If

	End Sub

	Public Shared Sub DeleteOrderLine()

		Dim SmartDataset As ISmartDataset = SmartDatasetCollectionOrdersLines.SmartDatasetCurrent
		If SmartDataset Is Nothing Then
			BusinessHelper.Error("Aucune ligne de commande à supprimer !", "Suppression")
		Else
			'Charge le business
			Dim SmartOrderLine As ISmartOrderLine = SmartBusinessService.CreateInstanceOfSmartOrderLine(SmartDataset, False)
			Dim QuestionLibelle As String = "Voulez vous supprimer l'enregistrement sélectionné ?"
			Dim Titre As String = "Suppression ..."
			Dim dres As DialogResult = BusinessHelper.Question(QuestionLibelle, Titre)
			If dres = Windows.Forms.DialogResult.OK Then
				SmartOrderLine.Delete()
			End If
		End If
	End Sub

	Public Shared Sub DeleteOrderLine(ByVal OrderId As String, ByVal Line As Integer)
		Try
			Dim filterString As String = ""
			filterString = "OrdersLines.OrderId = " & SqlStringHelper.DoubleQuotes(OrderId)
			filterString &= " AND OrdersLines.Line = " & Line
			BusinessHelper.DeleteElementsSmartDatasetCollectionBusiness("OrdersLines", filterString)
		Catch ex As Exception
			BusinessHelper.Error(ex.Message, "DeleteOrderLine")
		End Try
	End Sub

	Public Shared Sub DisplayOrderConfiguration()
		Dim SmartDataset As ISmartDataset = SmartDatasetCollectionOrdersLines.SmartDatasetCurrent
		If SmartDataset Is Nothing Then Exit Sub
		Dim SmartOrderLine As ISmartOrderLine = SmartBusinessService.CreateInstanceOfSmartOrderLine(SmartDataset, False)
		BusinessHelper.OpenForm("FormConfigurationData", SmartOrderLine)
	End Sub

	Public Shared Sub DisplayOrderTechnicalData()
		Dim SmartDataset As ISmartDataset = SmartDatasetCollectionOrdersLines.SmartDatasetCurrent
		If SmartDataset Is Nothing Then Exit Sub
		Dim SmartOrderLine As ISmartOrderLine = SmartBusinessService.CreateInstanceOfSmartOrderLine(SmartDataset, False)
		BusinessHelper.OpenForm("FormTechnicalData", SmartOrderLine)
	End Sub

	Public Shared Sub EditOrderByCommandLine()
		Dim SmartDataset As ISmartDataset = Nothing
		If SmartDatasetCollectionOrders Is Nothing Then
			BusinessHelper.Error("Service SmartDatasetCollectionOrders non trouvé", "Erreur")
			Environment.Exit(0)
		End If
		If SmartDatasetCollectionOrdersLines Is Nothing Then
			BusinessHelper.Error("Service SmartDatasetCollectionOrdersLines non trouvé", "Erreur")
			Environment.Exit(0)
		End If
		'charge la commande meme s'elle n'existe pas
		SmartDataset = GetSmartDatasetOrder(ParamsStartUp.OrderId, True)
		If SmartDataset IsNot Nothing Then
			SmartOrder = SmartBusinessService.CreateInstanceOfSmartOrder(SmartDataset, False)
		End If
		If SmartOrder Is Nothing Then
			BusinessHelper.Error("Commande '" & ParamsStartUp.OrderId & "' non trouvé ", "Erreur")
			Environment.Exit(0)
		End If

		If ParamsStartUp.LineNumber > 0 Then
			SmartDatasetOrderLine = GetSmartDatasetOrderLine(ParamsStartUp.OrderId, ParamsStartUp.LineNumber)
			If SmartDatasetOrderLine Is Nothing Then
				ParamsStartUp.OperationMode = "A"
			End If
			Select Case ParamsStartUp.OperationMode
				Case "M" 'modify Line
					'Charge le business
					SmartOrderLine = SmartBusinessService.CreateInstanceOfSmartOrderLine(SmartDatasetOrderLine, False)
					EditOrderLine(SmartOrder, SmartOrderLine)

				Case "D"
					'duplication
					If String.IsNullOrEmpty(ParamsStartUp.OrderTargetId) = False Then
						DuplicateOrderLines(ParamsStartUp.OrderId, ParamsStartUp.LineNumber, ParamsStartUp.OrderTargetId, ParamsStartUp.LineTargetNumber, False)
					ElseIf String.IsNullOrEmpty(ParamsStartUp.OrderTargetId) = False Then
						DuplicateOrderLines(ParamsStartUp.OrderId, ParamsStartUp.LineNumber, ParamsStartUp.OrderTargetId, ParamsStartUp.LineTargetNumber, False)
					End If
				Case "S" 'supprimer la ligne
					DeleteOrderLine(ParamsStartUp.OrderId, ParamsStartUp.LineNumber)

				Case Else 'new Line
					NewOrderLine(SmartOrder, ParamsStartUp.LineNumber, "", "", ParamsStartUp.FormName)
			End Select

		Else 'mode table avec ou plusieurs lignes
			ParamsStartUp.MultiLinesMode = True
			Select Case ParamsStartUp.OperationMode
				Case "A" 'new Line
					SmartDatasetOrder = GetSmartDatasetOrder(ParamsStartUp.OrderId, True)
					SmartDatasetCollectionOrders.SmartDatasetCurrent = SmartDatasetOrder
					BusinessHelper.OpenForm(ParamsStartUp.FormName)

				Case "M" 'modify Line
					'Charge le business
					SmartDatasetOrder = GetSmartDatasetOrder(ParamsStartUp.OrderId, True)
					SmartDatasetCollectionOrders.SmartDatasetCurrent = SmartDatasetOrder
					BusinessHelper.OpenForm(ParamsStartUp.FormName)

				Case "D"
					'duplication
					If String.IsNullOrEmpty(ParamsStartUp.OrderTargetId) = False Then
						DuplicateOrder(ParamsStartUp.OrderId, ParamsStartUp.OrderTargetId, False)
					ElseIf String.IsNullOrEmpty(ParamsStartUp.OrderTargetId) = False Then
						DuplicateOrder(ParamsStartUp.OrderId, ParamsStartUp.OrderTargetId, False)
					End If
				Case "S" 'supprimer la commande
					DeleteOrder(ParamsStartUp.OrderId)
			End Select

		End If

	End Sub

	Public Shared Sub UpdateValidationOrderPGIByCommandsLine()

		RenameOrder(ParamsStartUp.NumberBPP, ParamsStartUp.NumberBPPTarget)

	End Sub

#End Region
#End Region

#Region "Table Customers"


	Public Shared Sub DisplayCustomers()
		Dim formName As String
		Dim collection As ISmartDatasetCollection = SmartDatasetCollectionCustomers
		formName = "FormCustomers"
		BusinessHelper.OpenForm(formName)
	End Sub

	Public Shared Sub NewCustomer()
		NewOrEditCustomer(True)
	End Sub
	Public Shared Sub EditCustomer()
		NewOrEditCustomer(False)
	End Sub

	Private Shared Sub NewOrEditCustomer(ByVal isNew As Boolean)
		Dim smartDataset As ISmartDataset = Nothing
		If isNew Then
			smartDataset = SmartDatasetFactory.CreateInstance(SmartDatasetCollectionCustomers.Schema)
		Else
			smartDataset = SmartDatasetCollectionCustomers.SmartDatasetCurrent
		End If

		Dim dres As DialogResult = OpenFormEditPresenter(SmartDatasetCollectionCustomers, smartDataset, isNew)

	End Sub

	Public Shared Sub DeleteCustomer()

		Dim SmartDataset As ISmartDataset = SmartDatasetCollectionCustomers.SmartDatasetCurrent
		Dim QuestionLibelle As String = "Voulez vous supprimer le client sélectionné ?"
		Dim Titre As String = "Suppression ..."
		Dim dres As DialogResult = BusinessHelper.Question(QuestionLibelle, Titre)
		If dres = Windows.Forms.DialogResult.OK Then
			'Charge le business
			Dim SmartCustomer As ISmartCustomer = SmartBusinessService.CreateInstanceOfSmartCustomer(SmartDataset, False)
			SmartCustomer.Delete()
		End If
	End Sub

	Public Shared Function SearchCustomer() As Boolean
		Dim formName As String
		formName = SmartBusinessService.SmartCollectionPresenters("Customers").SearchPresenter
		Dim dres As DialogResult = BusinessHelper.OpenForm(formName)
		If dres = Windows.Forms.DialogResult.OK Then
			Return True
		Else
			Return False
		End If
	End Function

#End Region

#Region "Table Users"


	Public Shared Sub DisplayUsers()
		Dim formName As String
		Dim collection As ISmartDatasetCollection = SmartDatasetCollectionUsers
		formName = "FormUsers"
		BusinessHelper.OpenForm(formName)
	End Sub

	Public Shared Sub NewUser()
		NewOrEditUser(True)
	End Sub
	Public Shared Sub EditUser()
		NewOrEditUser(False)
	End Sub

	Private Shared Sub NewOrEditUser(ByVal isNew As Boolean)
		Dim smartDataset As ISmartDataset = Nothing
		If isNew Then
			smartDataset = SmartDatasetFactory.CreateInstance(SmartDatasetCollectionUsers.Schema)
		Else
			smartDataset = SmartDatasetCollectionUsers.SmartDatasetCurrent
		End If

		Dim dres As DialogResult = OpenFormEditPresenter(SmartDatasetCollectionUsers, smartDataset, isNew)

	End Sub

	Public Shared Sub DeleteUser()
		Dim SmartDataset As ISmartDataset = SmartDatasetCollectionUsers.SmartDatasetCurrent
		Dim QuestionLibelle As String = "Voulez vous supprimer l'enregistrement sélectionné ?"
		Dim Titre As String = "Suppression ..."
		Dim dres As DialogResult = BusinessHelper.Question(QuestionLibelle, Titre)
		If dres = Windows.Forms.DialogResult.OK Then
			'Charge le business
			Dim SmartUser As ISmartUser = SmartBusinessService.CreateInstanceOfSmartUser(SmartDataset, False)
			SmartUser.Delete()
		End If
	End Sub

#End Region

End Class
