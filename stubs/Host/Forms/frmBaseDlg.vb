' Stand-in for the host's common dialog base (Solsys.slBase.frmBaseDlg, Syvoza.slBase.frmBaseDlg):
' window icon, shared tooltip, colour theme, form-level keys.
Namespace Solsys.slBase
    Public Class frmBaseDlg
        Inherits Form

        ''' <summary>Tooltip shared by the controls of the dialog.</summary>
        Protected tTip As New ToolTip

        ''' <summary>Background of the dialog; Color.Empty leaves it to the visual style.</summary>
        Public Property BackgroundColor As Color = Color.Empty

        ''' <summary>Colour theme of the dialog.</summary>
        Public Property VisualStyleHolder As C1.Win.C1Ribbon.VisualStyle = C1.Win.C1Ribbon.VisualStyle.Office2007Blue

        Public Sub New()
            ' Derived dialogs handle their shortcut keys (F2, F8, Escape) on the form.
            KeyPreview = True
            ShowInTaskbar = False
            StartPosition = FormStartPosition.CenterParent
        End Sub

        ''' <summary>Window icon from a 16×16 image (no image: the default icon stays).</summary>
        Public Sub SetIcon(ByVal image As Bitmap)
            If image Is Nothing Then Return
            Icon = Icon.FromHandle(image.GetHicon())
        End Sub

        ''' <summary>Applies the colour theme; the form's BackColor is set when this returns.</summary>
        Protected Overridable Sub SetVisualStyle()
            If Not BackgroundColor.IsEmpty Then
                BackColor = BackgroundColor
            ElseIf BackColor = SystemColors.Control Then
                Select Case VisualStyleHolder
                    Case C1.Win.C1Ribbon.VisualStyle.Office2007Blue
                        BackColor = Color.FromArgb(191, 219, 255)
                    Case C1.Win.C1Ribbon.VisualStyle.Office2007Silver
                        BackColor = Color.FromArgb(208, 212, 221)
                    Case Else
                        BackColor = Color.FromArgb(170, 170, 170)
                End Select
            End If
        End Sub

        Protected Overrides Sub OnLoad(ByVal e As EventArgs)
            SetVisualStyle()
            MyBase.OnLoad(e)
        End Sub
    End Class
End Namespace

Namespace Syvoza.slBase
    Public Class frmBaseDlg
        Inherits Solsys.slBase.frmBaseDlg
    End Class
End Namespace
