' Shared helpers for a Windows Forms business application: opening forms by name through
' reflection, loading and serializing smart datasets as XML, reading app settings, writing error
' and timing logs beside the executable, deleting collection rows through business objects, and
' showing message boxes. Exceptions raised while creating forms or (de)serializing datasets are
' shown through the Error message box and turned into Nothing, Cancel or an empty string. Both log
' writers use the same rotation rule: a file over 1,000,000 bytes is copied into an archivelogs
' folder under a timestamped name and deleted before the new line is appended.
' ClassSmartCollectionManager wraps one collection and keeps its current dataset in step with it.
Imports Minetec.Components
Imports Minetec.Common
Imports System
Imports System.Data
Imports System.Linq
Imports System.Runtime.CompilerServices
Imports System.Windows.Forms
Imports System.Diagnostics
Imports System.Configuration
Imports System.Reflection
Imports System.IO
Imports Minetec.SmartDataset
Imports Minetec.SmartDatasetCollection
Imports Minetec.Services.Abs
Imports Minetec.Business
Imports ICSharpCode.SharpZipLib.Zip
Imports ICSharpCode.SharpZipLib.Core
Imports System.Collections.Generic


Public Class BusinessHelper

	Public Shared IdLogin As String

	Public Shared Sub AfficherSmartDataset(ByVal sd As ISmartDataset)
		Using form As New FormEditSmartDataset(sd)
			form.ShowDialog()
		End Using
	End Sub

	''' <summary>
	''' Compares simple type names case-insensitively across every type in the executing assembly
	''' and returns the first match. Two types with the same name in different namespaces resolve to
	''' whichever is enumerated first. Returns Nothing when nothing matches.
	''' </summary>
	Public Shared Function GetTypeForm(ByVal formName As String) As Type
		Dim type As Type
		Dim assembly As Assembly = Assembly.GetExecutingAssembly
		For Each type In assembly.GetTypes
			If type.Name.ToUpper = formName.ToUpper Then
				Return type
			End If
		Next
		Return Nothing
	End Function

	''' <summary>
	''' Looks the name up in this assembly first, then through Type.GetType, which needs a
	''' namespace-qualified or assembly-qualified name. Unlike OpenForm, the form is not disposed,
	''' so the returned instance still holds its state after ShowDialog returns. The result is
	''' Nothing when the type is not found, cannot be built as a Form, or does not implement
	''' IFormBusiness.
	''' </summary>
	Public Shared Function OpenFormConfiguration(ByVal formName As String, ByVal ParamArray paramList() As Object) As IFormBusiness
		Dim res As DialogResult = Windows.Forms.DialogResult.Cancel
		Dim form As Form = Nothing
		Dim type As Type = GetTypeForm(formName)
		If type Is Nothing Then
			type = System.Type.GetType(formName)
		End If
		If type IsNot Nothing Then
			Try
				' Activator picks the public constructor that matches paramList. DirectCast throws
				' if the type is not a Form, and the Catch below reports it.
				form = DirectCast(Activator.CreateInstance(type, paramList), Form)
				res = form.ShowDialog()
			Catch ex As Exception
				[Error](ex.Message & vbLf & ex.StackTrace, "Erreur")
			End Try
		Else
			[Error]("Le formulaire " & formName & " n'existe pas !", "OpenFormConfiguration")
		End If
		Return TryCast(form, IFormBusiness)
	End Function

	Public Shared Function OpenForm(ByVal formName As String) As DialogResult
		' Passing Nothing as the ParamArray gives Activator a null argument array, which selects
		' the parameterless constructor.
		Return OpenForm(formName, Nothing)
	End Function

	''' <summary>
	''' Cached error-log path, built on the first TraceErreur call while it is empty. Assigning it
	''' beforehand redirects the error log.
	''' </summary>
	Public Shared fileErreur As String = ""
	''' <summary>
	''' When this is non-empty, TraceStopWatch writes here instead of Logs\&lt;user&gt;_trace.log.
	''' </summary>
	Public Shared FichierTrace As String = ""

	''' <summary>
	''' The Using block disposes the form once the dialog closes. The result is the dialog's result,
	''' or Cancel when the type is missing or creating or showing the form throws.
	''' </summary>
	Public Shared Function OpenForm(ByVal formName As String, ByVal ParamArray paramList() As Object) As DialogResult
		Dim res As DialogResult = Windows.Forms.DialogResult.Cancel
		Dim type As Type = GetTypeForm(formName)
		If type Is Nothing Then
			type = System.Type.GetType(formName)
		End If
		If type IsNot Nothing Then
			Try
				Using f As Form = DirectCast(System.Activator.CreateInstance(type, paramList), Form)
					res = f.ShowDialog()
				End Using
			Catch ex As Exception
				[Error](ex.Message & vbLf & ex.StackTrace, "Erreur")
			End Try
		Else
			[Error]("Le formulaire " & formName & " n'existe pas !", "OpenForm")
		End If
		Return res
	End Function

	Public Shared Function CreateSmartDataSetFromFile(ByVal smartDataSetName As String) As ISmartDataset
		If String.IsNullOrEmpty(smartDataSetName) Then
			Return Nothing
		End If
		Dim smartDataset As ISmartDataset = Nothing
		' FileHelper turns the name into a full path ending in .xsds. This call sits outside the
		' Try.
		Dim dataSetFileName As String = FileHelper.GetFullNameFile(smartDataSetName, ".xsds")
		Try
			smartDataset = SmartDatasetXmlSerializer.Load(dataSetFileName)
		Catch ex As Exception
			[Error](ex.Message & vbLf & ex.StackTrace, "Erreur")
		End Try
		Return smartDataset
	End Function

	Public Shared Function CreateSmartDataSetFromText(ByVal smartDatasetContent As String) As ISmartDataset
		If String.IsNullOrEmpty(smartDatasetContent) Then
			Return Nothing
		End If
		Dim smartDataset As ISmartDataset = Nothing
		Try
			smartDataset = SmartDatasetXmlSerializer.DeserializeFromString(smartDatasetContent)
		Catch ex As Exception
			[Error](ex.Message & vbLf & ex.StackTrace, "Erreur")
		End Try
		Return smartDataset
	End Function

	Public Shared Function SerializeSmartDataSetToText(ByVal smartDataSet As ISmartDataset) As String
		Dim xmlToString As String = ""
		If smartDataSet Is Nothing Then
			Return xmlToString
		End If
		Try
			xmlToString = SmartDatasetXmlSerializer.SerializeToString(smartDataSet)
		Catch ex As Exception
			[Error]("Sérialisation d'un SmartDataset échoué !" & vbLf & ex.Message, "Proc. CreateSmartDataSetFromText()")
		End Try
		Return xmlToString
	End Function

	''' <summary>
	''' AppSettings.Get returns Nothing for a missing key. The empty string is returned only when
	''' reading the configuration throws, so callers must handle both values.
	''' </summary>
	Public Shared Function GetValueConfig(ByVal key As String) As String
		Dim valKey As String
		Try
			valKey = ConfigurationManager.AppSettings.Get(key)
		Catch
			valKey = ""
		End Try
		Return valKey
	End Function



	''' <summary>
	''' Appends the message to a file named after the executable with .txt added, for example
	''' App.exe.txt. Closing the listener also closes the stream. Any failure is ignored.
	''' </summary>
	Public Shared Sub TraceMessage(message As String)
		Try
			Dim filenanme As String = System.Windows.Forms.Application.ExecutablePath + ".txt"
			Dim MyFileStream As FileStream = New FileStream(filenanme, FileMode.Append)
			Dim myTextListener As TextWriterTraceListener = New TextWriterTraceListener(MyFileStream)

			myTextListener.WriteLine(message)

			myTextListener.Flush()
			myTextListener.Close()
		Catch
		End Try

	End Sub
	Public Shared Sub TraceErreur(ByVal message As String)
		Try
			Dim record As String
			'--Défini le chemin et le nom du fichier des erreurs
			If fileErreur = "" Then
				' The error file is named MachineName_UserName.txt inside an Erreurs folder next
				' to the executable, so each machine and user pair writes its own file.
				Dim directoryName As String = Path.GetDirectoryName(System.Windows.Forms.Application.ExecutablePath) + "\Erreurs"

				If Not Directory.Exists(directoryName) Then
					Directory.CreateDirectory(directoryName)
				End If

				Dim fileName As String = ""

				fileName = String.Format("{0}_{1}.txt", System.Environment.MachineName, System.Environment.UserName)

				fileErreur = Path.Combine(directoryName, fileName)
			End If

			If File.Exists(fileErreur) Then
				Dim objFichier As FileInfo = New FileInfo(fileErreur)

				' Past 1,000,000 bytes, the file is copied to
				' archivelogs\<name>.yyyyMMdd.HHmmss.txt, replacing an archive from the same
				' second, and then deleted. The append below then starts a fresh file.
				If objFichier.Length > 1000000 Then
					Dim directoryName As String = Path.GetDirectoryName(System.Windows.Forms.Application.ExecutablePath) + "\archivelogs"
					If Not Directory.Exists(directoryName) Then
						Directory.CreateDirectory(directoryName)
					End If

					Dim destinationFileName As String = Path.Combine(directoryName, _
					  String.Concat(Path.GetFileNameWithoutExtension(fileErreur), _
					   ".", DateTime.Now.ToString("yyyyMMdd"), ".", _
						DateTime.Now.ToString("HHmmss"), ".txt"))
					objFichier.CopyTo(destinationFileName, True)
					objFichier.Delete()

				End If
			End If

			' Each record reads "user : machine : time : message" and ends with CRLF. The time
			' uses the current culture's format.
			record = String.Format("{0} : {1} : {2} : {3}", _
				   System.Environment.UserName, System.Environment.MachineName, Now.ToString, _
						message + vbCrLf)

			File.AppendAllText(fileErreur, record)
		Catch
			'Ne renvoit pas d'erreur
		End Try

	End Sub

	''' <summary>
	''' This stopwatch is shared by every caller. lockObject serializes TraceStopWatch so that
	''' concurrent threads cannot interleave stopwatch restarts, file rotation and appends.
	''' </summary>
	Public Shared stopwatch_projet As New Stopwatch
	Private Shared lockObject As New Object()

	Public Shared Sub TraceStopWatch(ByVal message As String, Optional ByVal reset As Boolean = False)
		SyncLock lockObject
			Try
				Dim texte As String
				' Stop followed by Start resumes timing rather than restarting it, so the logged
				' duration is cumulative since the last reset. Example: a call with reset True
				' logs about 0; a call 200 ms later logs 200; another 300 ms after that logs 500.
				If stopwatch_projet.IsRunning = True Then stopwatch_projet.Stop()
				stopwatch_projet.Stop()
				If reset = True Then stopwatch_projet.Reset()
				stopwatch_projet.Start()

				texte = String.Format("{0} : {1} : {2} : {3}", _
									  System.Environment.UserName, System.Environment.MachineName, Now.ToString, _
				message & " durée " & stopwatch_projet.ElapsedMilliseconds.ToString & vbCrLf)
				System.Diagnostics.Debug.Print(texte)
				Dim fic As String
				Dim directoryName As String = Path.GetDirectoryName(System.Windows.Forms.Application.ExecutablePath) + "\Logs"
				If FichierTrace <> "" Then
					fic = FichierTrace
				Else
					If Not Directory.Exists(directoryName) Then
						Directory.CreateDirectory(directoryName)
					End If
					fic = directoryName + "\" + System.Environment.UserName + "_trace.log"
				End If
				If File.Exists(fic) Then
					Dim objFichier As FileInfo = New FileInfo(fic)

					If objFichier.Length > 1000000 Then
						' The archive folder is always Logs\archivelogs, built from the default
						' directory even when FichierTrace points elsewhere. CreateDirectory also
						' creates the missing Logs parent.
						Dim dn As String = directoryName + "\archivelogs"

						If Not Directory.Exists(dn) Then
							Directory.CreateDirectory(dn)
						End If

						Dim destinationFileName As String = Path.Combine(dn, _
						  String.Concat(Path.GetFileNameWithoutExtension(fic), _
						   ".", DateTime.Now.ToString("yyyyMMdd"), ".", _
							DateTime.Now.ToString("HHmmss"), ".txt"))
						objFichier.CopyTo(destinationFileName, True)
						objFichier.Delete()

					End If
				End If
				File.AppendAllText(fic, texte)

			Catch
			End Try
		End SyncLock
	End Sub

	''' <summary>
	''' Selects the rows of the named collection that match filterExpression. For the four listed
	''' collection names, each row is wrapped in its business object and deleted through it. For any
	''' other name, the row is removed directly from the collection.
	''' </summary>
	Public Shared Sub DeleteElementsSmartDatasetCollectionBusiness(ByVal CollectionName As String, ByVal filterExpression As String)
		Dim smartCollection As ISmartDatasetCollection = CommandsHelper.SmartDatasetCollectionManager.Get(CollectionName)
		Dim filteredlist = smartCollection.Select(filterExpression)
		If filteredlist.Any Then
			Dim linebusiness As ISmartBase
			For Each zz As ISmartDataset In filteredlist
				linebusiness = Nothing
				Select Case CollectionName
					Case "EstimatesLines"
						linebusiness = CommandsHelper.SmartBusinessService.CreateInstanceOfSmartEstimateLine(zz, False)
					Case "Estimates"
						linebusiness = CommandsHelper.SmartBusinessService.CreateInstanceOfSmartEstimate(zz, False)
					Case "Orders"
						linebusiness = CommandsHelper.SmartBusinessService.CreateInstanceOfSmartOrder(zz, False)
					Case "OrdersLines"
						linebusiness = CommandsHelper.SmartBusinessService.CreateInstanceOfSmartOrderLine(zz, False)
					Case Else
						smartCollection.Remove(zz)
				End Select
				If Not linebusiness Is Nothing Then
					linebusiness.Delete()
				End If
			Next
		End If

	End Sub

	''' <summary>
	''' Returns the first detail whose FormName matches case-insensitively, in the dictionary's
	''' value order. The result is Nothing when the configuration name is unknown or no detail
	''' matches.
	''' </summary>
	Public Shared Function GetSmartConfigurationDetail(ByVal SmartConfigurationName As String, ByVal FormName As String) As ISmartConfigurationDetail

		If CommandsHelper.SmartBusinessService.SmartConfigurations.ContainsKey(SmartConfigurationName) Then
			Dim sc As ISmartConfiguration = CommandsHelper.SmartBusinessService.SmartConfigurations(SmartConfigurationName)
			For Each scd As ISmartConfigurationDetail In sc.SmartConfigurationDetails.Values
				If scd.FormName.ToUpper = FormName.ToUpper() Then
					Return scd
				End If
			Next
		End If
		Return Nothing
	End Function

	Public Shared Sub [Error](ByVal message As String, ByVal title As String)
		MessageBox.Show(message, title, MessageBoxButtons.OK, MessageBoxIcon.Error)
	End Sub

	Public Shared Sub Info(ByVal message As String, ByVal title As String)
		MessageBox.Show(message, title, MessageBoxButtons.OK, MessageBoxIcon.Information)
	End Sub

	Public Shared Sub Warning(ByVal message As String, ByVal title As String)
		MessageBox.Show(message, title, MessageBoxButtons.OK, MessageBoxIcon.Warning)
	End Sub

	''' <summary>
	''' The result is OK or Cancel.
	''' </summary>
	Public Shared Function Question(ByVal message As String, ByVal title As String) As DialogResult
		Return MessageBox.Show(message, title, MessageBoxButtons.OKCancel, MessageBoxIcon.Question)
	End Function

	''' <summary>
	''' The result is Yes, No or Cancel.
	''' </summary>
	Public Shared Function Confirm(ByVal message As String, ByVal title As String) As DialogResult
		Return MessageBox.Show(message, title, MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)
	End Function

	''' <summary>
	''' Reads the primary-key column of the collection's current dataset as text, or returns an
	''' empty string when there is no current dataset.
	''' </summary>
	Public Shared Function GetDataKeyValueOfSmartDatasetCurrent(ByVal collection As ISmartDatasetCollection) As String
		Dim smartDatasetCurrent As ISmartDataset = collection.SmartDatasetCurrent
		Return GetValueOfSmartDataset(smartDatasetCurrent, collection.PrimaryKeyName)
	End Function

	Public Shared Function GetValueOfSmartDataset(ByVal smartDataset As ISmartDataset, ByVal name As String) As String
		If Not smartDataset Is Nothing Then
			Return smartDataset(name).ToString
		End If
		Return ""
	End Function

End Class

''' <summary>
''' Wraps a single collection and mirrors the current dataset set on the wrapper onto that
''' collection.
''' </summary>
Public Class ClassSmartCollectionManager

	Private _SmartDatasetCollection As ISmartDatasetCollection
	Private _SmartDatasetCurrent As ISmartDataset

	''' <summary>
	''' Resolves the collection by name through the services manager. If that fails, an error box is
	''' shown and the wrapped collection stays Nothing.
	''' </summary>
	Sub New(ByVal sdcName As String)
		Try
			_SmartDatasetCollection = Minetec.Common.Services.ServicesManager.Services.GetService(Of ISmartDatasetCollectionManager).Get(sdcName)
		Catch ex As Exception
			BusinessHelper.Error(String.Format("Collection {0} non trouvé !", sdcName), "ClassSmartCollectionManager")
		End Try
	End Sub

	Sub New(ByVal sdc As ISmartDatasetCollection)
		_SmartDatasetCollection = sdc
	End Sub

	Public Event SmartDatasetCurrentChanged(ByVal sender As Object, ByVal e As EventArgs)

	''' <summary>
	''' While nothing has been set through this wrapper, the getter also clears the collection's
	''' current dataset, so both sides report no selection. The setter pushes the value to the
	''' collection and raises the event with the new dataset, not the wrapper, as sender.
	''' </summary>
	Public Property SmartDatasetCurrent() As ISmartDataset
		Get
			If _SmartDatasetCurrent Is Nothing Then
				_SmartDatasetCollection.SmartDatasetCurrent = Nothing
			End If
			Return _SmartDatasetCurrent
		End Get
		Set(ByVal value As ISmartDataset)
			_SmartDatasetCurrent = value
			_SmartDatasetCollection.SmartDatasetCurrent = _SmartDatasetCurrent
			RaiseEvent SmartDatasetCurrentChanged(_SmartDatasetCurrent, EventArgs.Empty)
		End Set
	End Property

	Public ReadOnly Property SmartDatasetCollection As ISmartDatasetCollection
		Get
			Return _SmartDatasetCollection
		End Get
	End Property

End Class
