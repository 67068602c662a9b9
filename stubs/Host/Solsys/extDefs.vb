' Stand-in for the host's menu descriptor: one ribbon entry that the module hands to the host.
Namespace Solsys.slBase
    Public Class extDefs
        Public Class cMenuDest
            Public tab As String
            Public group As String
            Public caption As String
            Public methodName As String
            Public image As System.Drawing.Image
            Public toolTip As String
            Public tabImage As System.Drawing.Image

            ''' <summary>Separator between the entries of a group.</summary>
            Public Sub New(ByVal tab As String, ByVal group As String)
                Me.tab = tab
                Me.group = group
            End Sub

            Public Sub New(ByVal tab As String, ByVal group As String, ByVal caption As String, ByVal methodName As String, ByVal image As System.Drawing.Image, Optional ByVal toolTip As String = Nothing)
                Me.New(tab, group)
                Me.caption = caption
                Me.methodName = methodName
                Me.image = image
                Me.toolTip = toolTip
            End Sub

            Public ReadOnly Property IsSeparator As Boolean
                Get
                    Return methodName Is Nothing
                End Get
            End Property
        End Class
    End Class
End Namespace
