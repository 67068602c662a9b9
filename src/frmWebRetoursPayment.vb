' Dialog for choosing a payment method with radio buttons; callers read the chosen type and its
' label from the two properties, and OK also saves the application settings.
Imports Solsys.slConnect
Imports Solsys.DataInterface

Public Class frmWebRetoursPayment
    Inherits Solsys.slBase.frmBaseDlg

    ''' <summary>
    ''' Credit card is checked before cheque, and cash is the fallback when neither button is
    ''' checked.
    ''' </summary>
    Public ReadOnly Property type As PaymentType
        Get
            If rbCarteDeCredit.Checked Then
                Return Solsys.DataInterface.PaymentType.CarteCredit
            ElseIf rbChèque.Checked Then
                Return Solsys.DataInterface.PaymentType.Chèque
            Else
                Return Solsys.DataInterface.PaymentType.Espèces
            End If
        End Get
    End Property

    ''' <summary>
    ''' Follows the same order as type, so a card returns the typed card name and cash returns an
    ''' empty string.
    ''' </summary>
    Public ReadOnly Property Lbl As String
        Get
            If rbCarteDeCredit.Checked Then
                Return tbCardName.Text
            ElseIf rbChèque.Checked Then
                Return "Chèque"
            Else
                Return ""
            End If
        End Get
    End Property

    Private Sub btOK_Click(sender As System.Object, e As System.EventArgs) Handles btOK.Click
        My.Settings.Save()
    End Sub
End Class
