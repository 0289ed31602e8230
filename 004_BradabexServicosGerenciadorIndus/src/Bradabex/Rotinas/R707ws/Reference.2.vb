Namespace Bradabex.Rotinas.R707ws

    ''' <summary>
    ''' These are the completion-callback signatures for the web service client, one per operation.
    ''' The GeneratedCode attribute marks them as tool output, so regenerating the web reference
    ''' overwrites any hand edit made here.
    ''' </summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.34209")>
    Public Delegate Sub LogoffUserCompletedEventHandler(ByVal sender As Object, ByVal e As LogoffUserCompletedEventArgs)

    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.34209")>
    Public Delegate Sub LogonUser2CompletedEventHandler(ByVal sender As Object, ByVal e As LogonUser2CompletedEventArgs)

    ''' <summary>
    ''' LogonUser and LogonUser2 each get their own delegate and argument type, so a handler has to
    ''' be written for the operation it listens to.
    ''' </summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.34209")>
    Public Delegate Sub LogonUserCompletedEventHandler(ByVal sender As Object, ByVal e As LogonUserCompletedEventArgs)

    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.34209")>
    Public Delegate Sub ModuloCodCompletedEventHandler(ByVal sender As Object, ByVal e As ModuloCodCompletedEventArgs)

    ''' <summary>
    ''' The Parametro delegates differ only in their argument type. Match the handler to the
    ''' operation whose result it reads, since the argument classes are not interchangeable.
    ''' </summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.34209")>
    Public Delegate Sub ParametroEmpresaCompletedEventHandler(ByVal sender As Object, ByVal e As ParametroEmpresaCompletedEventArgs)

    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.34209")>
    Public Delegate Sub ParametroEstabelecimentoCompletedEventHandler(ByVal sender As Object, ByVal e As ParametroEstabelecimentoCompletedEventArgs)

    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.34209")>
    Public Delegate Sub ParametroUsuarioCompletedEventHandler(ByVal sender As Object, ByVal e As ParametroUsuarioCompletedEventArgs)

    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.34209")>
    Public Delegate Sub ParametroUsuarioEspecificoCompletedEventHandler(ByVal sender As Object, ByVal e As ParametroUsuarioEspecificoCompletedEventArgs)

    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.34209")>
    Public Delegate Sub RetornaSenhaAdminMesCompletedEventHandler(ByVal sender As Object, ByVal e As RetornaSenhaAdminMesCompletedEventArgs)

    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.34209")>
    Public Delegate Sub RotinaCodCompletedEventHandler(ByVal sender As Object, ByVal e As RotinaCodCompletedEventArgs)

    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.34209")>
    Public Delegate Sub SessionIDCompletedEventHandler(ByVal sender As Object, ByVal e As SessionIDCompletedEventArgs)

    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.34209")>
    Public Delegate Sub SistemaCodCompletedEventHandler(ByVal sender As Object, ByVal e As SistemaCodCompletedEventArgs)

    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.34209")>
    Public Delegate Sub SistemaModoManutencaoCompletedEventHandler(ByVal sender As Object, ByVal e As SistemaModoManutencaoCompletedEventArgs)

    ''' <summary>
    ''' UsuarioClienteCod and UsuarioCod are separate operations with separate argument types. A
    ''' handler written for one does not fit the other's event.
    ''' </summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.34209")>
    Public Delegate Sub UsuarioClienteCodCompletedEventHandler(ByVal sender As Object, ByVal e As UsuarioClienteCodCompletedEventArgs)

    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.34209")>
    Public Delegate Sub UsuarioCodCompletedEventHandler(ByVal sender As Object, ByVal e As UsuarioCodCompletedEventArgs)

    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.34209")>
    Public Delegate Sub UsuarioEstabPadraoCompletedEventHandler(ByVal sender As Object, ByVal e As UsuarioEstabPadraoCompletedEventArgs)

    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.34209")>
    Public Delegate Sub UsuarioLoginCompletedEventHandler(ByVal sender As Object, ByVal e As UsuarioLoginCompletedEventArgs)

    ''' <summary>
    ''' UsuarioNome and UsuarioSobrenome are likewise separate operations, each with its own
    ''' delegate and argument class.
    ''' </summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.34209")>
    Public Delegate Sub UsuarioNomeCompletedEventHandler(ByVal sender As Object, ByVal e As UsuarioNomeCompletedEventArgs)

    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.34209")>
    Public Delegate Sub UsuarioSobrenomeCompletedEventHandler(ByVal sender As Object, ByVal e As UsuarioSobrenomeCompletedEventArgs)

End Namespace
