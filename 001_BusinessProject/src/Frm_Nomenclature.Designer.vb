Partial Class Frm_Nomenclature
    Inherits Minetec.Components.Toolkit.MinetecForm

    'Form remplace la méthode Dispose pour nettoyer la liste des composants.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If components IsNot Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Requise par le Concepteur Windows Form
    Private components As System.ComponentModel.IContainer = Nothing

    Private datagridView1 As Minetec.Components.DataGridView
    Private panel2 As Minetec.Components.Panel
    Private BtnOk As Minetec.Components.Button
    Private BtnCancel As Minetec.Components.Button

    Private Sub InitializeComponent()
        Me.datagridView1 = New Minetec.Components.DataGridView
        Me.panel2 = New Minetec.Components.Panel
        Me.BtnCancel = New Minetec.Components.Button
        Me.BtnOk = New Minetec.Components.Button
        CType(Me.datagridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.panel2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'datagridView1
        '
        Me.datagridView1.AllowUserToAddRows = False
        Me.datagridView1.AllowUserToDeleteRows = False
        Me.datagridView1.AllowUserToResizeRows = False
        Me.datagridView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.datagridView1.Location = New System.Drawing.Point(0, 0)
        Me.datagridView1.Name = "datagridView1"
        Me.datagridView1.Size = New System.Drawing.Size(971, 581)
        Me.datagridView1.TabIndex = 0
        '
        'panel2
        '
        Me.panel2.Controls.Add(Me.BtnCancel)
        Me.panel2.Controls.Add(Me.BtnOk)
        Me.panel2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.panel2.Location = New System.Drawing.Point(0, 581)
        Me.panel2.Name = "panel2"
        Me.panel2.Size = New System.Drawing.Size(971, 44)
        Me.panel2.TabIndex = 1
        '
        'BtnCancel
        '
        Me.BtnCancel.Anchor = (System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right)
        Me.BtnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtnCancel.Location = New System.Drawing.Point(899, 7)
        Me.BtnCancel.Name = "BtnCancel"
        Me.BtnCancel.Size = New System.Drawing.Size(68, 32)
        Me.BtnCancel.TabIndex = 1
        Me.BtnCancel.Values.Text = "Annuler"
        AddHandler Me.BtnCancel.Click, AddressOf Me.BtnCancelClick
        '
        'BtnOk
        '
        Me.BtnOk.Anchor = (System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right)
        Me.BtnOk.Location = New System.Drawing.Point(824, 7)
        Me.BtnOk.Name = "BtnOk"
        Me.BtnOk.Size = New System.Drawing.Size(75, 32)
        Me.BtnOk.TabIndex = 0
        Me.BtnOk.Values.Text = "Valider"
        AddHandler Me.BtnOk.Click, AddressOf Me.BtnOkClick
        '
        'Frm_Nomenclature
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.BtnCancel
        Me.ClientSize = New System.Drawing.Size(971, 625)
        Me.Controls.Add(Me.datagridView1)
        Me.Controls.Add(Me.panel2)
        Me.Name = "Frm_Nomenclature"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Nomenclature"
        AddHandler Me.Load, AddressOf Me.FormLoad
        CType(Me.datagridView1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.panel2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panel2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
