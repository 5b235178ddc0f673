Imports System.Collections.Generic
Imports System.Windows.Forms

Public Partial Class FormGrid
	Inherits Form
	Public Sub New(ByVal sd As Minetec.SmartDataset.ISmartDataset)
		InitializeComponent()
		AfficherSmaartDataset(sd)
	End Sub
	
	''' <summary>
	''' Shows every child of sd's parent as one grid row, so sd appears alongside its siblings; a
	''' dataset with no parent leaves the grid unchanged.
	''' </summary>
	Public Sub AfficherSmaartDataset(ByVal sd As Minetec.SmartDataset.ISmartDataset)
		If sd.Parent Is Nothing Then
			Return
		End If
		dataGridView1.AutoGenerateColumns = True
		
		Dim cols As String() = (From sdata As Minetec.SmartDataset.ISmartData In sd Select sdata.Name).ToArray()
		
		' Sets the column count from the number of items in sd itself.
		dataGridView1.ColumnCount = cols.Count
        Dim rows As New List(Of Object)()

		Dim i As Integer = 0 
		For Each item As Minetec.SmartDataset.ISmartDataset In sd.Parent.Childs
			i+= 1
			' Only the first sibling supplies header text; c starts at -1 so its first item labels
			' column 0.
			If i = 1  Then
				Dim c As Integer = - 1
				For Each _data as Minetec.SmartDataset.ISmartData in item
					c+=1
					dataGridView1.Columns(c).HeaderText = _data.Name
				Next
			End If
			' Values keep the items' enumeration order, so they line up with the headers set
			' above.
			Dim row As Object() = (From _data As Minetec.SmartDataset.ISmartData In item Select _data.Value).ToArray()
			rows.Add(row)
			dataGridView1.Rows.Add(row)
		Next
	End Sub
	
	Public Sub FormGridLoad(ByVal sender as object, ByVal e as System.EventArgs)
		
	End Sub
End Class
