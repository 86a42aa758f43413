''' <summary>
''' Wires its load event and the Button_Vault_Sure click to handlers that do nothing.
''' </summary>
Public Class VaultInfoInput
    Private Sub VaultInfoInput_Load(sender As Object, e As EventArgs) Handles MyBase.Load

    End Sub

    Private Sub Button_Vault_Sure_Click(sender As Object, e As EventArgs) Handles Button_Vault_Sure.Click

    End Sub
End Class
