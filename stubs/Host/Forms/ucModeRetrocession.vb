' Stand-in for the host's retrocession-mode control (Solsys.slCommun.ucModeRetrocession): how goods
' sent to a store are priced, and the margin when priced at cost plus margin.
Namespace Solsys.slCommun
    Public Class ucModeRetrocession
        Inherits UserControl

        Public Enum ModeUtilisationRetro
            REC_ENTETE
        End Enum

        ''' <summary>Layout of the control (one layout: in a voucher header).</summary>
        Public Property ModeUtilisation As ModeUtilisationRetro

        Private ReadOnly modes As Solsys.slBase.TypeRetro() = {Solsys.slBase.TypeRetro.POUR_CENT_DIRECT, Solsys.slBase.TypeRetro.PRIX_DE_REVIENT, Solsys.slBase.TypeRetro.MARGE}
        Private ReadOnly cbMode As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList, .Location = New Point(90, 2), .Width = 150}
        Private ReadOnly nudMarge As New NumericUpDown With {.Location = New Point(300, 2), .Width = 70, .DecimalPlaces = 2, .Maximum = 1000}

        Public Sub New()
            Size = New Size(382, 50)
            Controls.Add(New Label With {.Text = "Rétrocession :", .Location = New Point(0, 5), .AutoSize = True})
            Controls.Add(New Label With {.Text = "Marge % :", .Location = New Point(245, 5), .AutoSize = True})
            Controls.AddRange({cbMode, nudMarge})
            AddHandler cbMode.SelectedIndexChanged, Sub() nudMarge.Enabled = (SelectedTypeRetro = Solsys.slBase.TypeRetro.MARGE)
            InitializeControl(Solsys.slBase.DestType.MAG)
        End Sub

        ''' <summary>Offers the pricing modes for that kind of destination and clears the margin.</summary>
        Public Sub InitializeControl(ByVal dest As Solsys.slBase.DestType)
            cbMode.Items.Clear()
            cbMode.Items.AddRange({"Pourcentage du magasin", "Prix de revient", "Prix de revient + marge"})
            cbMode.SelectedIndex = 1
            nudMarge.Value = 0
        End Sub

        Public Property SelectedTypeRetro As Solsys.slBase.TypeRetro
            Get
                Return modes(Math.Max(cbMode.SelectedIndex, 0))
            End Get
            Set(ByVal value As Solsys.slBase.TypeRetro)
                cbMode.SelectedIndex = Array.IndexOf(modes, value)
            End Set
        End Property

        ''' <summary>Margin in percent over the cost price (used with TypeRetro.MARGE).</summary>
        Public ReadOnly Property GetMarge As Double
            Get
                Return CDbl(nudMarge.Value)
            End Get
        End Property
    End Class
End Namespace
