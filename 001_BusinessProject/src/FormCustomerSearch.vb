
' Customer-picking dialog: the OK handler closes with DialogResult.OK only when the grid has a
' current row, so callers can read the selection afterwards. The load handler presets the filter's
' User Region and Country from CommandsHelper.SmartUser.
Public Partial Class FormCustomerSearch
	
    Public Sub New()
        
		' The Me.InitializeComponent call is required for Windows Forms designer support.
        Me.InitializeComponent()
		
		
		Dim srcDataColl As New SmartBindingSourceWithSmartDataCollection(Me.smartBindingSourceSmartDataCollection)
		
		
	End Sub
	
		
	Private Sub BtnOkClick(sender As Object, e As EventArgs)
	
		Try 
			' Without a current row the dialog stays open and its DialogResult is left unchanged.
			If datagridView1.CurrentRow IsNot Nothing Then
				Me.DialogResult = DialogResult.OK
				Me.Close()
			Else
				MessageBox.Show("Aucun enregisrement séléectionné ...")
			End If
		Catch ex As Exception
			MessageBox.Show(ex.Message)
			
		End Try	

	End Sub
	
	
	Private Sub BtnCancelClick(sender As Object, e As EventArgs)

		Me.Close()

	End Sub
	
	Private Sub BtnAddClick(sender As Object, e As EventArgs)
		
		
		Call CommandsHelper.NewCustomer()
		
	End Sub
	
	Public Sub FormCustomerSearchLoad(sender As Object, e As EventArgs)
			
			' Runs on load, so the filter starts limited to the current user's values.
			Me.smartDataSetBindingSourceFiltre.SmartDataset.Childs("User")("Region").Value =  CommandsHelper.SmartUser.Region
			Me.smartDataSetBindingSourceFiltre.SmartDataset.Childs("User")("Country").Value = CommandsHelper.SmartUser.Country
			
	
	End Sub
	
End Class
