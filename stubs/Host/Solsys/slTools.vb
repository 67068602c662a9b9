' Stand-in for the host's tools library (slTools): message boxes, input boxes, status and report
' windows, string helpers and the exception types the module uses. Not the host's code.
Namespace Solsys.slTools

    ''' <summary>
    ''' Answers given by the tests in place of the user. While Silent is set or Answers is not empty,
    ''' no dialog is shown: a Yes/No box takes the next answer (a DialogResult), an OK box takes OK
    ''' without using one, an input box or a file picker takes the next answer (a String, Nothing =
    ''' cancel) and frmExtendedMessage.ShowDialog returns at once.
    ''' </summary>
    Public Module TestAnswers
        Public Answers As New Queue(Of Object)
        Public Silent As Boolean

        Friend Function Active() As Boolean
            Return Silent OrElse Answers.Count > 0
        End Function

        Friend Function NextAnswer() As Object
            Return If(Answers.Count > 0, Answers.Dequeue(), Nothing)
        End Function
    End Module

    Public Enum SolsysMessageBoxButtons
        OK = MessageBoxButtons.OK
        YesNo = MessageBoxButtons.YesNo
    End Enum

    ''' <summary>Modal message box: the leading strings are the message lines, the last one the caption.</summary>
    Public Module SolsysMessage
        Public Function Show(ByVal text As String, ByVal caption As String) As DialogResult
            Return Ask({text}, caption, SolsysMessageBoxButtons.OK, MessageBoxIcon.Information)
        End Function

        Public Function Show(ByVal text As String, ByVal text2 As String, ByVal caption As String) As DialogResult
            Return Ask({text, text2}, caption, SolsysMessageBoxButtons.OK, MessageBoxIcon.Information)
        End Function

        Public Function Show(ByVal text As String, ByVal text2 As String, ByVal text3 As String, ByVal caption As String) As DialogResult
            Return Ask({text, text2, text3}, caption, SolsysMessageBoxButtons.OK, MessageBoxIcon.Information)
        End Function

        Public Function Show(ByVal text As String, ByVal caption As String, ByVal buttons As SolsysMessageBoxButtons, ByVal icon As MessageBoxIcon) As DialogResult
            Return Ask({text}, caption, buttons, icon)
        End Function

        Public Function Show(ByVal text As String, ByVal text2 As String, ByVal caption As String, ByVal buttons As SolsysMessageBoxButtons, ByVal icon As MessageBoxIcon) As DialogResult
            Return Ask({text, text2}, caption, buttons, icon)
        End Function

        Private Function Ask(ByVal lines As String(), ByVal caption As String, ByVal buttons As SolsysMessageBoxButtons, ByVal icon As MessageBoxIcon) As DialogResult
            If TestAnswers.Active Then
                If buttons = SolsysMessageBoxButtons.OK Then Return DialogResult.OK
                Return CType(TestAnswers.NextAnswer(), DialogResult)
            End If
            Return MessageBox.Show(String.Join(vbCrLf, lines), caption, CType(buttons, MessageBoxButtons), icon)
        End Function
    End Module

    ''' <summary>Small modeless "please wait" window; Show(text) shows it or updates its text.</summary>
    Public Class frmStatus
        Inherits Form

        Public Enum StatusImageEnum
            Wait
            simgWait = Wait
            Filling
        End Enum

        ''' <summary>Animation to show (the stand-in has no images: blank).</summary>
        Public Property DisplayImage As StatusImageEnum

        Private ReadOnly lblText As New Label With {.Dock = DockStyle.Fill, .TextAlign = ContentAlignment.MiddleCenter}

        Public Sub New()
            Text = "Veuillez patienter"
            FormBorderStyle = FormBorderStyle.FixedToolWindow
            ControlBox = False
            ShowInTaskbar = False
            StartPosition = FormStartPosition.CenterScreen
            ClientSize = New Size(360, 60)
            Controls.Add(lblText)
        End Sub

        Public Overloads Sub Show(ByVal text As String)
            lblText.Text = text
            If Not Visible Then MyBase.Show()
            Refresh()
        End Sub
    End Class

    ''' <summary>Collects report lines and shows them in a dialog; showing keeps the lines.</summary>
    Public Class frmExtendedMessage
        Inherits Form

        Public Enum MessageLevel
            [DEFAULT]
            MOVEMENT
            ERR0
            ERR1
        End Enum

        Private ReadOnly lines As New Text.StringBuilder

        Public Sub AddLine()
            lines.AppendLine()
        End Sub

        Public Sub AddLine(ByVal text As String, ByVal level As MessageLevel)
            lines.AppendLine(text)
        End Sub

        Public Sub AddLineFormat(ByVal format As String, ByVal ParamArray args As Object())
            lines.AppendLine(String.Format(format, args))
        End Sub

        Public Sub AddLineFormat(ByVal level As MessageLevel, ByVal format As String, ByVal ParamArray args As Object())
            lines.AppendLine(String.Format(format, args))
        End Sub

        Public Sub NewLine()
            lines.AppendLine()
        End Sub

        Public ReadOnly Property HasMessage As Boolean
            Get
                Return lines.Length > 0
            End Get
        End Property

        Public Function GetMessage() As String
            Return lines.ToString()
        End Function

        Public Overloads Function ShowDialog(ByVal caption As String, ByVal header As String) As DialogResult
            If TestAnswers.Active Then Return DialogResult.OK
            Text = caption
            ClientSize = New Size(600, 400)
            StartPosition = FormStartPosition.CenterScreen
            Dim ok As New Button With {.Text = "OK", .DialogResult = DialogResult.OK, .Dock = DockStyle.Bottom}
            Controls.Add(New TextBox With {.Multiline = True, .ReadOnly = True, .ScrollBars = ScrollBars.Both,
                                           .Dock = DockStyle.Fill, .Text = lines.ToString()})
            Controls.Add(New Label With {.Text = header, .Dock = DockStyle.Top, .Height = 30})
            Controls.Add(ok)
            AcceptButton = ok
            Return ShowDialog()
        End Function
    End Class

    ''' <summary>Joins the items added with the separator given to the constructor.</summary>
    Public Class cStringSeparator
        Private ReadOnly separator As String
        Private ReadOnly items As New List(Of String)

        Public Sub New(ByVal separator As String)
            Me.separator = separator
        End Sub

        Public Sub AddElement(ByVal item As Object)
            items.Add(Convert.ToString(item))
        End Sub

        Public ReadOnly Property Build As String
            Get
                Return String.Join(separator, items)
            End Get
        End Property

        Public ReadOnly Property Count As Integer
            Get
                Return items.Count
            End Get
        End Property
    End Class

    Public Class cTools

        ''' <summary>Input box; returns Nothing when cancelled.</summary>
        Public Shared Function GetInput(ByVal prompt As String, ByVal maxLength As Integer, Optional ByVal defaultText As String = "") As String
            If TestAnswers.Active Then Return CStr(TestAnswers.NextAnswer())
            Using dlg As New Form With {.Text = "Saisie", .FormBorderStyle = FormBorderStyle.FixedDialog, .MaximizeBox = False,
                                        .MinimizeBox = False, .StartPosition = FormStartPosition.CenterScreen, .ClientSize = New Size(360, 100)}
                Dim tb As New TextBox With {.Text = defaultText, .MaxLength = maxLength, .Location = New Point(10, 32), .Width = 340}
                Dim ok As New Button With {.Text = "OK", .DialogResult = DialogResult.OK, .Location = New Point(194, 66)}
                Dim cancel As New Button With {.Text = "Annuler", .DialogResult = DialogResult.Cancel, .Location = New Point(275, 66)}
                dlg.Controls.AddRange({New Label With {.Text = prompt, .Location = New Point(10, 10), .AutoSize = True}, tb, ok, cancel})
                dlg.AcceptButton = ok
                dlg.CancelButton = cancel
                If dlg.ShowDialog() <> DialogResult.OK Then Return Nothing
                Return tb.Text
            End Using
        End Function

        ''' <summary>Asks for an integer within [min, max]; value is the default in and the result out. False when cancelled.</summary>
        Public Shared Function EnterInteger(ByVal prompt As String, ByRef value As Integer, ByVal min As Integer, ByVal max As Integer) As Boolean
            Do
                Dim answer = GetInput(String.Format("{0} ({1} à {2})", prompt, min, max), 0, value.ToString())
                If answer Is Nothing Then Return False
                If IsInteger(answer) AndAlso CLng(answer) >= min AndAlso CLng(answer) <= max Then
                    value = CInt(answer)
                    Return True
                End If
                SolsysMessage.Show(String.Format("Entrez un nombre entier entre {0} et {1}.", min, max), "Saisie")
            Loop
        End Function

        Public Shared Function IsInteger(ByVal s As String) As Boolean
            Return Not String.IsNullOrEmpty(s) AndAlso s.All(Function(c) Char.IsDigit(c))
        End Function

        ''' <summary>Whether a key typed in a numeric grid cell is kept: digits and control keys.</summary>
        Public Shared Function IsGridCharNumeric(ByVal c As Char) As Boolean
            Return Char.IsDigit(c) OrElse Char.IsControl(c)
        End Function

        ''' <summary>Text before the first separator, or the whole text without one.</summary>
        Public Shared Function SubstringBeforeFirst(ByVal s As String, ByVal separator As String) As String
            Dim i = s.IndexOf(separator)
            Return If(i < 0, s, s.Substring(0, i))
        End Function

        ''' <summary>Text after the first separator, or "" without one.</summary>
        Public Shared Function SubstringAfterFirst(ByVal s As String, ByVal separator As String) As String
            Dim i = s.IndexOf(separator)
            Return If(i < 0, "", s.Substring(i + separator.Length))
        End Function

        ''' <summary>Text before the last separator, or the whole text without one.</summary>
        Public Shared Function SubstringBefore(ByVal s As String, ByVal separator As String) As String
            Dim i = s.LastIndexOf(separator)
            Return If(i < 0, s, s.Substring(0, i))
        End Function

        ''' <summary>Messages and stack traces of the exception and its inner exceptions.</summary>
        Public Shared Function GetFullExceptionText(ByVal ex As Exception) As String
            Return ex.ToString()
        End Function

        ''' <summary>Reports an exception as the application-wide handler does, then returns.</summary>
        Public Class GlobalExceptionHandler
            Public Sub OnThreadException(ByVal e As Threading.ThreadExceptionEventArgs)
                SolsysMessage.Show(e.Exception.Message, GetFullExceptionText(e.Exception), "Erreur", SolsysMessageBoxButtons.OK, MessageBoxIcon.Error)
            End Sub
        End Class

        Public Class SolsysException
            Inherits Exception
            Public Sub New(ByVal message As String, ByVal inner As Exception)
                MyBase.New(message, inner)
            End Sub
        End Class
    End Class

End Namespace
