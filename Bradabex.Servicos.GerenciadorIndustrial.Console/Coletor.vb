''' <summary>
''' Simulates one collector terminal as a form: text sent to it is shown on a display label wrapped
''' at 16 characters, and lines typed in its text box are raised as LeituraTeclado events tagged
''' with its Canal. On load it raises two empty readings. On Enter, "x" closes the form and ends the
''' application, "p" replays a fixed scripted sequence of inputs, and any other text is raised as
''' typed. EscreveTexto and LimpaTela pump pending window messages and pause 100 ms so the display
''' repaints while the caller's code is still running.
''' </summary>
Public Class Coletor
    Public Event LeituraTeclado(ByVal Canal As Integer, ByVal comando As String)

    ''' <summary>
    ''' Tags every raised event and is the key passed to NomeUsuario; the creating code assigns it
    ''' before the form is shown.
    ''' </summary>
    Public Property Canal As Integer = 0

    ''' <summary>
    ''' Invoked with Canal in LimpaTela, so it must be assigned before LimpaTela is first called.
    ''' </summary>
    Public Property NomeUsuario As Core.Drivers.IColetores.RetornaNomeUsuario

    ''' <summary>
    ''' Kept only as the text of lblIP; there is no separate field.
    ''' </summary>
    Public Property Ip As String
        Set(ByVal value As String)
            lblIP.Text = value
        End Set
        Get
            Return lblIP.Text
        End Get
    End Property


    ''' <summary>
    ''' Splits the text into lines and cuts each into 16-character pieces, e.g. an 18-character line
    ''' becomes one line of 16 and one of 2.
    ''' </summary>
    Public Sub EscreveTexto(ByVal value As String)
        Dim Visor As New System.Text.StringBuilder()

        ' CrLf must be replaced before Lf, otherwise each CrLf pair would become two separators
        ' and add an empty segment.
        value = value.Replace(vbCrLf, vbCr)
        value = value.Replace(vbLf, vbCr)

        Dim Linhas() As String = value.Split(New Char() {vbCr})

        For index As Integer = 0 To Linhas.Length - 1
            Dim txt As String = Linhas(index)

            While txt.Length > 16
                Visor.AppendLine(txt.Substring(0, 16))
                txt = txt.Substring(16)
            End While

            ' Blank lines, a trailing separator and the empty remainder of a line exactly 16
            ' characters long add nothing to the display.
            If Not String.IsNullOrEmpty(txt) Then
                Visor.AppendLine(txt)
            End If
        Next

        lblTexto.Text = Visor.ToString

        Application.DoEvents()
        Threading.Thread.Sleep(100)
    End Sub

    Public Sub LimpaTela()
        lblTexto.Text = String.Empty

        Application.DoEvents()

        ' The logged-in user label is refreshed from the delegate each time the screen is cleared.
        lblUsuarioLogado.Text = NomeUsuario(Canal)

        Threading.Thread.Sleep(100)
    End Sub

    Private Sub Coletor_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' Closing any single collector window exits the whole application message loop, not just
        ' this form.
        Application.Exit()
    End Sub

    Private Sub Coletor_Load(sender As Object, e As EventArgs) Handles Me.Load
        txtTeclado.Focus()

        ' Two empty readings are raised before the user types anything.
        RaiseEvent LeituraTeclado(Canal, "")
        RaiseEvent LeituraTeclado(Canal, "")
    End Sub

    Private Sub txtTeclado_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtTeclado.KeyPress

        ' Only Enter is acted on; other keys go into the text box normally.
        If e.KeyChar = vbCr Then
            If String.Equals(txtTeclado.Text.ToLower, "x") Then
                Me.Close()
            ElseIf (String.Equals(txtTeclado.Text.ToLower, "p")) Then
                ' Numbers added here are converted to strings, and all entries are raised in list
                ' order, one event per entry.
                Dim coletar As New List(Of String)
                coletar.Add(707)
                coletar.Add(51)
                coletar.Add(1)
                coletar.Add(1)
                coletar.Add("C")
                coletar.Add(708)
                coletar.Add(1)
                coletar.Add(51)
                coletar.Add(1)
                coletar.Add(1)
                coletar.Add(1)
                coletar.Add(1)
                coletar.Add(2)
                coletar.Add(1)
                coletar.Add(3)
                coletar.Add(3)
                coletar.Add(1)
                coletar.Add("C")
                coletar.Add(3)
                coletar.Add(51)
                coletar.Add(1)
                coletar.Add(3)
                coletar.Add(1)
                coletar.Add(1)

                coletar.Add(4)
                coletar.Add(1)

                coletar.Add(123)
                coletar.Add(456)
                coletar.Add(789)

                coletar.Add(1)
                coletar.Add("C")
                coletar.Add("C")

                For index As Integer = 0 To coletar.Count - 1
                    RaiseEvent LeituraTeclado(Canal, coletar(index))
                Next
            Else
                RaiseEvent LeituraTeclado(Canal, txtTeclado.Text)
            End If

            txtTeclado.Text = String.Empty
            ' Marks Enter as handled so it is not passed on to the text box after the text is
            ' cleared.
            e.Handled = True
        End If
    End Sub
End Class
