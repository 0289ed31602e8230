' Console entry point that picks a collector driver from the "Driver" setting, 1 for Colleter and
' 2 for the simulated Coletores with console logging from "AtivaLog". It wraps the driver in a
' Controlador, prints its Mensagem events, starts and stops it, then disposes both. With driver 1
' it waits for Enter before stopping and again before exiting.
Imports System.Console
Imports Bradabex.Servicos.GerenciadorIndustrial.Core

Module Main

    ''' <summary>
    ''' Called with no argument it prints an empty line.
    ''' </summary>
    Public Sub Write(Optional ByVal Texto As String = "")
        System.Console.WriteLine(String.Format("{0}", Texto))
    End Sub

    Public Function Read() As String
        Return System.Console.ReadLine
    End Function

    ''' <summary>
    ''' Prints "Titulo: Sim" or "Titulo: Não" on one line.
    ''' </summary>
    Public Sub Write(ByVal Titulo As String, ByVal Valor As Boolean)
        System.Console.Write(Titulo)
        System.Console.Write(": ")
        If Valor Then
            Write("Sim")
        Else
            Write("Não")
        End If

    End Sub

    Public Sub Write(ByVal Titulo As String, ByVal Valor As String)
        System.Console.Write(Titulo)
        System.Console.Write(": ")
        Write(Valor)
    End Sub

    Sub Main()
        Write(":: Gerenciador Industrial Bradabex ::")
        Write()
        ' Any value other than 1 or 2 prints an error and returns before a driver or controller
        ' exists.
        Dim Config As Integer = Core.Utils.CInt(Core.Utils.Config("Driver"))
        Dim Driver As Drivers.IColetores

        Select Case Config
            Case 1
                Driver = New Drivers.Colleter
            Case 2
                Driver = New Coletores
                ' Logging is enabled only when the setting is exactly 1.
                CType(Driver, Coletores).AtivaLog = Core.Utils.CInt(Core.Utils.Config("AtivaLog")) = 1
            Case Else
                Write("Coletor inválido ...")
                Exit Sub
        End Select

        Dim Controlador As New Controlador(Driver)
        AddHandler Controlador.Mensagem, AddressOf Mensagem
        Try
            Write("Tecle enter para finalizar ...")
            Write()
            Controlador.Iniciar()
            ' Only driver 1 waits here; for others Parar runs as soon as Iniciar returns.
            If Config = 1 Then
                Read()
            End If
            Controlador.Parar()
        Catch ex As Exception

            Write()
            ' If Iniciar or Parar throws, its message is printed and the program still continues
            ' to cleanup.
            Write(ex.Message)

        Finally
            ' Detached in Finally so the handler is removed even when Iniciar or Parar fails.
            RemoveHandler Controlador.Mensagem, AddressOf Mensagem
        End Try

        Write("Concluído!!!")
        Write()

        ' The controller is disposed before the driver it was built on.
        Controlador.Dispose()
        Driver.Dispose()

        If Config = 1 Then
            Read()
        End If
    End Sub

    Public Sub Mensagem(ByVal Texto As String)
        Write(Texto)
    End Sub
End Module
