' Stand-in for the host's global store selector (gMagSelector) and its multi-store dialog: the
' partner stores of FournMag as C1 data views (id, initiales, raison_sociale).
Namespace Solsys.slCommun
    Public Class cMagSelector
        ''' <summary>Store chosen by default where a single store is picked (elemSel).</summary>
        Public Property MonoSelection As Integer

        Private m_selected As C1.Data.C1DataView
        Private m_title As String = ""

        ''' <summary>Every partner store (the depot included when it is one).</summary>
        Public ReadOnly Property ElemList As C1.Data.C1DataView
            Get
                Return ToView(LoadStores())
            End Get
        End Property

        Public ReadOnly Property SelectedElemList As C1.Data.C1DataView
            Get
                Return m_selected
            End Get
        End Property

        Public ReadOnly Property SelectedElemCount As Integer
            Get
                Return If(m_selected Is Nothing, 0, m_selected.Count)
            End Get
        End Property

        ''' <summary>Names of the chosen stores, for a label.</summary>
        Public ReadOnly Property Title As String
            Get
                Return m_title
            End Get
        End Property

        ''' <summary>
        ''' Lets the user tick stores among the partner stores other than excludedId. False when
        ''' cancelled or nothing ticked. In tests the next answer of TestAnswers is the list of
        ''' store ids (Nothing = cancel).
        ''' </summary>
        Public Function SelectMultiElem(ByVal caption As String, ByVal excludedId As Integer) As Boolean
            Dim stores = LoadStores()
            For Each r In stores.Select("id = " & excludedId)
                stores.Rows.Remove(r)
            Next
            Dim ids As New List(Of Integer)
            If Solsys.slTools.TestAnswers.Active Then
                Dim answer = TryCast(Solsys.slTools.TestAnswers.NextAnswer(), IEnumerable)
                If answer IsNot Nothing Then
                    For Each id In answer
                        ids.Add(CInt(id))
                    Next
                End If
            Else
                Using dlg As New Form With {.Text = caption, .ClientSize = New Size(300, 340), .StartPosition = FormStartPosition.CenterParent,
                                            .FormBorderStyle = FormBorderStyle.FixedDialog, .MinimizeBox = False, .MaximizeBox = False, .ShowInTaskbar = False}
                    Dim lst As New CheckedListBox With {.Location = New Point(8, 8), .Size = New Size(284, 290), .CheckOnClick = True}
                    For Each r As DataRow In stores.Rows
                        lst.Items.Add(r("raison_sociale"))
                    Next
                    Dim btOk As New Button With {.Text = "OK", .DialogResult = DialogResult.OK, .Location = New Point(136, 306)}
                    Dim btCancel As New Button With {.Text = "Annuler", .DialogResult = DialogResult.Cancel, .Location = New Point(217, 306)}
                    dlg.Controls.AddRange({lst, btOk, btCancel})
                    dlg.AcceptButton = btOk
                    dlg.CancelButton = btCancel
                    If dlg.ShowDialog() <> DialogResult.OK Then Return False
                    For Each i As Integer In lst.CheckedIndices
                        ids.Add(CInt(stores.Rows(i)("id")))
                    Next
                End Using
            End If
            For Each r In stores.Select()
                If Not ids.Contains(CInt(r("id"))) Then stores.Rows.Remove(r)
            Next
            If stores.Rows.Count = 0 Then Return False
            m_title = String.Join(", ", From r As DataRow In stores.Rows Select CStr(r("raison_sociale")))
            m_selected = ToView(stores)
            Return True
        End Function

        Private Shared Function LoadStores() As DataTable
            Return Solsys.slBase.FormsDb.Query("SELECT id, initiales, raison_sociale FROM FournMag WHERE type = @p0 ORDER BY raison_sociale",
                                               CInt(Syvoza.slBase.fType.Magasin_Partenaire))
        End Function

        Private Shared Function ToView(ByVal table As DataTable) As C1.Data.C1DataView
            Return New C1.Data.C1DataView(table)
        End Function
    End Class

    Public Module MagSelector
        Public gMagSelector As New cMagSelector
    End Module
End Namespace

Namespace Syvoza.slCommun
    Public Module MagSelector
        Public ReadOnly Property gMagSelector As Solsys.slCommun.cMagSelector
            Get
                Return Solsys.slCommun.MagSelector.gMagSelector
            End Get
        End Property
    End Module
End Namespace
