Imports Minetec.Components

Partial Public Class Echafaudage2
    Inherits Minetec.Components.Toolkit.MinetecForm
    Implements IFormBusiness
    'MineTecInherit
    'MineTecAllowInheritExpr: True

    'Form remplace la méthode Dispose pour nettoyer la liste des composants.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Requise par le Concepteur Windows Form
    Private components As System.ComponentModel.IContainer

    Private label30 As Minetec.Components.Label
    Private groupBox11 As Minetec.Components.GroupBox
    Private toolTipConfig As System.Windows.Forms.ToolTip
    Private checkBox6 As Minetec.Components.CheckBox
    Private label68 As Minetec.Components.Label
    Private label69 As Minetec.Components.Label
    Private label67 As Minetec.Components.Label
    Private label60 As Minetec.Components.Label
    Private label66 As Minetec.Components.Label
    Private label65 As Minetec.Components.Label
    Private BindingNavigatorDuplicateItem As System.Windows.Forms.ToolStripButton
    Private label64 As Minetec.Components.Label
    Private comboBox11 As Minetec.Components.ComboBox
    Private smartDataSetBindingSource2 As Minetec.Components.SmartDataSetBindingSource
    Private webBrowser1 As Minetec.Components.WebBrowser
    Private label63 As Minetec.Components.Label
    Private textBox3 As Minetec.Components.TextBox
    Private label61 As Minetec.Components.Label
    Private label62 As Minetec.Components.Label
    Private checkBox5 As Minetec.Components.CheckBox
    Private label59 As Minetec.Components.Label
    Private label58 As Minetec.Components.Label
    Private button4 As Minetec.Components.Button
    Private label57 As Minetec.Components.Label
    Private label12 As Minetec.Components.Label
    Private label56 As Minetec.Components.Label
    Private label11 As Minetec.Components.Label
    Private groupBox10 As Minetec.Components.GroupBox
    Private label55 As Minetec.Components.Label
    Private label54 As Minetec.Components.Label
    Private comboBox10 As Minetec.Components.ComboBox
    Private label43 As Minetec.Components.Label
    Private combo_Depart As Minetec.Components.ComboBox
    Private Opt_Lisse As Minetec.Components.RadioButton
    Private Opt_GC As Minetec.Components.RadioButton
    Private radioButton10 As Minetec.Components.RadioButton
    Private groupBox7 As Minetec.Components.GroupBox
    Private label42 As Minetec.Components.Label
    Private label41 As Minetec.Components.Label
    Private label40 As Minetec.Components.Label
    Private combo_Largeur As Minetec.Components.ComboBox
    Private combo_ancrage As Minetec.Components.ComboBox
    Private combo_Plancher As Minetec.Components.ComboBox
    Private combo_acces As Minetec.Components.ComboBox
    Private comboBox1 As Minetec.Components.ComboBox
    Private label39 As Minetec.Components.Label
    Private label38 As Minetec.Components.Label
    Private label37 As Minetec.Components.Label
    Private combo_Modele As Minetec.Components.ComboBox
    Private checkBox2 As Minetec.Components.CheckBox
    Private combo_Plinthe As Minetec.Components.ComboBox
    Private combo_Garde_Corps As Minetec.Components.ComboBox
    Private radioButton9 As Minetec.Components.RadioButton
    Private radioButton8 As Minetec.Components.RadioButton
    Private radioButton7 As Minetec.Components.RadioButton
    Private groupBox6 As Minetec.Components.GroupBox
    Private pictureBox11 As Minetec.Components.PictureBox
    Private label36 As Minetec.Components.Label
    Private label35 As Minetec.Components.Label
    Private label34 As Minetec.Components.Label
    Private label51 As Minetec.Components.Label
    Private comboBox7 As Minetec.Components.ComboBox
    Private label50 As Minetec.Components.Label
    Private label49 As Minetec.Components.Label
    Private label48 As Minetec.Components.Label
    Private comboBox6 As Minetec.Components.ComboBox
    Private comboBox5 As Minetec.Components.ComboBox
    Private label47 As Minetec.Components.Label
    Private comboBox4 As Minetec.Components.ComboBox
    Private comboBox3 As Minetec.Components.ComboBox
    Private comboBox2 As Minetec.Components.ComboBox
    Private label46 As Minetec.Components.Label
    Private label45 As Minetec.Components.Label
    Private label44 As Minetec.Components.Label
    Private groupBox8 As Minetec.Components.GroupBox
    Private comboBox9 As Minetec.Components.ComboBox
    Private comboBox8 As Minetec.Components.ComboBox
    Private label53 As Minetec.Components.Label
    Private label52 As Minetec.Components.Label
    Private checkBox3 As Minetec.Components.CheckBox
    Private radioButton16 As Minetec.Components.RadioButton
    Private radioButton15 As Minetec.Components.RadioButton
    Private radioButton14 As Minetec.Components.RadioButton
    Private groupBox9 As Minetec.Components.GroupBox
    Private button2 As Minetec.Components.Button
    Private button1 As Minetec.Components.Button
    Private button3 As Minetec.Components.Button
    Private SourceMailles As Minetec.Components.SmartBindingSource
    Private SourceNiveaux As Minetec.Components.SmartBindingSource
    Private label28 As Minetec.Components.Label
    Private textBox_Niveau As Minetec.Components.TextBox
    Private label27 As Minetec.Components.Label
    Private combo_Console As Minetec.Components.ComboBox
    Private check_Dernier_Niveau As Minetec.Components.CheckBox
    Private toolStripLabel2 As System.Windows.Forms.ToolStripLabel
    Private bindingNavigatorSeparator5 As System.Windows.Forms.ToolStripSeparator
    Private bindingNavigatorMoveLastItem1 As System.Windows.Forms.ToolStripButton
    Private bindingNavigatorMoveNextItem1 As System.Windows.Forms.ToolStripButton
    Private bindingNavigatorSeparator4 As System.Windows.Forms.ToolStripSeparator
    Private bindingNavigatorPositionItem1 As System.Windows.Forms.ToolStripTextBox
    Private bindingNavigatorSeparator3 As System.Windows.Forms.ToolStripSeparator
    Private bindingNavigatorMovePreviousItem1 As System.Windows.Forms.ToolStripButton
    Private bindingNavigatorMoveFirstItem1 As System.Windows.Forms.ToolStripButton
    Private bindingNavigatorDeleteItem1 As System.Windows.Forms.ToolStripButton
    Private bindingNavigatorCountItem1 As System.Windows.Forms.ToolStripLabel
    Private bindingNavigatorAddNewItem1 As System.Windows.Forms.ToolStripButton
    Private NavigateurNiveaux As Minetec.Components.BindingNavigator
    Private groupBox4 As Minetec.Components.GroupBox
    Private checkBox4 As Minetec.Components.CheckBox
    Private label33 As Minetec.Components.Label
    Private label32 As Minetec.Components.Label
    Private label29 As Minetec.Components.Label
    Private groupBox5 As Minetec.Components.GroupBox
    Private L2 As Minetec.Components.TextBox
    Private H2 As Minetec.Components.TextBox
    Private label6 As Minetec.Components.Label
    Private L1 As Minetec.Components.TextBox
    Private H3 As Minetec.Components.TextBox
    Private textBox_NB_TRAVEES As Minetec.Components.TextBox
    Private label10 As Minetec.Components.Label
    Private label3 As Minetec.Components.Label
    Private label4 As Minetec.Components.Label
    Private label9 As Minetec.Components.Label
    Private H1 As Minetec.Components.TextBox
    Private label2 As Minetec.Components.Label
    Private label5 As Minetec.Components.Label
    Private label8 As Minetec.Components.Label
    Private textBox_NB_NIVEAUX As Minetec.Components.TextBox
    Private label7 As Minetec.Components.Label
    Private label1 As Minetec.Components.Label
    Private label23 As Minetec.Components.Label
    Private radioButton1 As Minetec.Components.RadioButton
    Private radioButton2 As Minetec.Components.RadioButton
    Private pictureBox2 As Minetec.Components.PictureBox
    Private radioButton3 As Minetec.Components.RadioButton
    Private pictureBox1 As Minetec.Components.PictureBox
    Private pictureBox3 As Minetec.Components.PictureBox
    Private groupBox2 As Minetec.Components.GroupBox
    Private label24 As Minetec.Components.Label
    Private pictureBox5 As Minetec.Components.PictureBox
    Private radioButton6 As Minetec.Components.RadioButton
    Private radioButton5 As Minetec.Components.RadioButton
    Private pictureBox7 As Minetec.Components.PictureBox
    Private radioButton4 As Minetec.Components.RadioButton
    Private pictureBox6 As Minetec.Components.PictureBox
    Private pictureBox4 As Minetec.Components.PictureBox
    Private groupBox3 As Minetec.Components.GroupBox
    Private textBox8 As Minetec.Components.TextBox
    Private textBox7 As Minetec.Components.TextBox
    Private label26 As Minetec.Components.Label
    Private label25 As Minetec.Components.Label
    Private label22 As Minetec.Components.Label
    Private label21 As Minetec.Components.Label
    Private textBox6 As Minetec.Components.TextBox
    Private label20 As Minetec.Components.Label
    Private textBox5 As Minetec.Components.TextBox
    Private textBox4 As Minetec.Components.TextBox
    Private label19 As Minetec.Components.Label
    Private label16 As Minetec.Components.Label
    Private label15 As Minetec.Components.Label
    Private label14 As Minetec.Components.Label
    Private label13 As Minetec.Components.Label
    Private toolStripLabel1 As System.Windows.Forms.ToolStripLabel
    Private bindingNavigatorSeparator2 As System.Windows.Forms.ToolStripSeparator
    Private bindingNavigatorMoveLastItem As System.Windows.Forms.ToolStripButton
    Private bindingNavigatorMoveNextItem As System.Windows.Forms.ToolStripButton
    Private bindingNavigatorSeparator1 As System.Windows.Forms.ToolStripSeparator
    Private bindingNavigatorPositionItem As System.Windows.Forms.ToolStripTextBox
    Private bindingNavigatorSeparator As System.Windows.Forms.ToolStripSeparator
    Private bindingNavigatorMovePreviousItem As System.Windows.Forms.ToolStripButton
    Private bindingNavigatorMoveFirstItem As System.Windows.Forms.ToolStripButton
    Private bindingNavigatorDeleteItem As System.Windows.Forms.ToolStripButton
    Private bindingNavigatorCountItem As System.Windows.Forms.ToolStripLabel
    Private bindingNavigatorAddNewItem As System.Windows.Forms.ToolStripButton
    Private NavigateurTravee As Minetec.Components.BindingNavigator
    Private label17 As Minetec.Components.Label
    Private label18 As Minetec.Components.Label
    Private combo_Long_travee As Minetec.Components.ComboBox
    Private textBox1 As Minetec.Components.TextBox
    Private SourceTravees As Minetec.Components.SmartBindingSource
    Private checkBox1 As Minetec.Components.CheckBox
    Private groupBox1 As Minetec.Components.GroupBox
    Private minetecPage3 As Minetec.Components.NavigatorControl.MinetecPage
    Private minetecPage2 As Minetec.Components.NavigatorControl.MinetecPage
    Private minetecPage1 As Minetec.Components.NavigatorControl.MinetecPage
    Private navigator1 As Minetec.Components.Navigator
    Private BtnOk As Minetec.Components.Button
    Private BtnCancel As Minetec.Components.Button
    Private panel2 As Minetec.Components.Panel
    Private smartDataSetBindingSource1 As Minetec.Components.SmartDataSetBindingSource
    Private _IsNew As Boolean
    Private _ValidationOk As Boolean
    Private _SmartDatasetTechnicalData As Minetec.SmartDataset.ISmartDataset
    Private _SmartDatasetLine As Minetec.SmartDataset.ISmartDataset

    Dim Config_Echaf As Boolean
    Public hkcr As Microsoft.Win32.RegistryKey
    Public software As Microsoft.Win32.RegistryKey
    Public MonPath As String
    Public RetVal As Long
    Public Chaine_Fichier_MAQBAR As String
    Dim Facade_Validee As Boolean
    Dim frmWait As Frm_Wait
    Public Liste_DT As String

End Class
