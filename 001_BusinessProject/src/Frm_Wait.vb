''' <summary>
''' Fenêtre d'attente : affichée dès sa création au-dessus du formulaire appelant, fermée par
''' l'appelant (Close) à la fin du traitement.
''' </summary>
Partial Public Class Frm_Wait

    Public Sub New(ByVal owner As Form)
        Me.InitializeComponent()
        Me.Owner = owner
        If owner IsNot Nothing Then
            Me.StartPosition = FormStartPosition.Manual
            Me.Location = New Point(owner.Left + (owner.Width - Me.Width) \ 2, owner.Top + (owner.Height - Me.Height) \ 2)
        End If
        Me.Show()
        Me.Refresh()
    End Sub

    ''' <summary>
    ''' Mono ignores the closing of a window while another, modal, window is active (the caller is
    ''' shown with ShowDialog): the window is released, which takes it off the screen.
    ''' </summary>
    Public Shadows Sub Close()
        Me.Dispose()
    End Sub

End Class
