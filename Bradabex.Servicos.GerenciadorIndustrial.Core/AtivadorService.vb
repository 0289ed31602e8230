' Exposes, as a single-instance service, switches that start and stop the Monitor's relaying of
' events to a remote client, and a snapshot of every user held by the Controlador. The properties
' must be assigned before calls arrive, since each method dereferences some of them.
Imports System.ServiceModel
Imports System.ServiceModel.Description
Imports Bradabex.Servicos.GerenciadorIndustrial.Common

''' <summary>
''' InstanceContextMode.Single makes one object serve every call, so the properties set on it are
''' shared by all clients.
''' </summary>
<ServiceBehaviorAttribute(InstanceContextMode:=InstanceContextMode.Single, IncludeExceptionDetailInFaults:=True)> _
Public Class AtivadorService
    Implements IAtivador

    Public Property Controlador() As Controlador
    Public Property Monitor() As Monitor
    Public Property Driver() As Drivers.IColetores

    Public Sub Ativar() Implements Common.IAtivador.Ativar
        Monitor.Ativo = True
        Monitor.Servico = Tools.ClienteMonitor()
        Driver.Log("INI-MONITOR", "", True, True)
    End Sub

    Public Function DadosAtuais() As System.Collections.Generic.List(Of Common.Dados) Implements Common.IAtivador.DadosAtuais
        Dim oRetorno As New List(Of Dados)
        Dim oDado As Dados

        For i As Integer = 0 To Controlador.Usuarios.Count - 1
            With Controlador.Usuarios(i)
                oDado = New Dados
                oDado.Canal = i
                oDado.Ip = .Endereco
                oDado.Usuario = .NomeUsuario
                ' A user with no current routine reports an empty routine name rather than
                ' Nothing.
                oDado.Rotina = If(.RotinaAtual Is Nothing, String.Empty, .RotinaAtual.NomeRotina)
                oDado.Teclado = .Teclado
                oDado.Visor = .Visor
                oRetorno.Add(oDado)
            End With
        Next

        Return oRetorno
    End Function

    Public Sub Desativar() Implements Common.IAtivador.Desativar
        Monitor.Ativo = False
        Monitor.Servico = Nothing
        Driver.Log("FIM-MONITOR", "", True, True)
    End Sub

End Class
