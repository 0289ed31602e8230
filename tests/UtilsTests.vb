Imports System.IO
Imports Bradabex.Servicos.GerenciadorIndustrial.Core
Imports Xunit

Public Class UtilsTests

    <Fact>
    Public Sub ConfigDevolveVazioParaChaveAusente()
        ' A missing key gives String.Empty, not Nothing.
        Configura("Empresa=7")
        Assert.Equal("7", Utils.Config("Empresa"))
        Assert.Equal(String.Empty, Utils.Config("NaoExiste"))
    End Sub

    <Fact>
    Public Sub CIntTomaAParteInteiraOuZero()
        ' The integer part is taken with either decimal separator, so "2,5" and "2.5" both give 2.
        ' Nothing, DBNull and non-numeric text give 0.
        Assert.Equal(12, Utils.CInt("12"))
        Assert.Equal(2, Utils.CInt("2,5"))
        Assert.Equal(2, Utils.CInt("2.5"))
        Assert.Equal(-1, Utils.CInt("-1"))
        For Each valor In New Object() {Nothing, DBNull.Value, "", "A", "Erro no servidor"}
            Assert.Equal(0, Utils.CInt(valor))
        Next
    End Sub

    <Fact>
    Public Sub CDblLeVirgulaEPontoComoDecimal()
        ' Comma and point both read as the decimal separator. Numbers pass through, and missing or
        ' non-numeric input gives 0.0.
        Assert.Equal(2.5, Utils.CDbl("2,5"))
        Assert.Equal(2.5, Utils.CDbl("2.5"))
        Assert.Equal(10.0, Utils.CDbl(10))
        For Each valor In New Object() {Nothing, DBNull.Value, "", "x"}
            Assert.Equal(0.0, Utils.CDbl(valor))
        Next
    End Sub

    <Fact>
    Public Sub CBoolUsaOPadraoSoParaValorAusente()
        ' The default applies only to Nothing, DBNull and "". Text is read without regard to case,
        ' 2 counts as True, and "0" is False even with a True default.
        For Each valor In New Object() {Nothing, DBNull.Value, ""}
            Assert.True(Utils.CBool(valor, True))
            Assert.False(Utils.CBool(valor, False))
        Next
        Assert.True(Utils.CBool("True", False))
        Assert.False(Utils.CBool("false", True))
        Assert.True(Utils.CBool(2, False))
        Assert.False(Utils.CBool("0", True))
    End Sub

    <Fact>
    Public Sub CStrECDate()
        Assert.Equal(String.Empty, Utils.CStr(DBNull.Value))
        Assert.Equal(String.Empty, Utils.CStr(Nothing))
        Assert.Equal("5", Utils.CStr(5))
        ' CDate checks a DDMMAA string and returns a Boolean. 29/02/24 passes and 30/02/24 fails.
        ' A wrong length, a non-digit or an empty string fails.
        Assert.True(Utils.CDate("311224"))
        Assert.True(Utils.CDate("290224"))
        Assert.False(Utils.CDate("300224"))
        Assert.False(Utils.CDate("3112"))
        Assert.False(Utils.CDate("31122A"))
        Assert.False(Utils.CDate(""))
    End Sub

    <Fact>
    Public Sub ConverteStringDataTableLeOQueOServicoEscreveu()
        ' The source table has another name on purpose. The result must take the name passed in
        ' and keep the Integer column type saved in the schema.
        Dim origem As New DataTable("qualquer")
        origem.Columns.Add("f0392idetapaproducao", GetType(Integer))
        origem.Rows.Add(3)
        Dim texto As New StringWriter
        origem.WriteXml(texto, XmlWriteMode.WriteSchema)

        Dim tabela As DataTable = Utils.ConverteStringDataTable("t0392", texto.ToString)
        Assert.Equal("t0392", tabela.TableName)
        Assert.Equal(3, tabela.Rows(0)("f0392idetapaproducao"))
        Assert.Equal(GetType(Integer), tabela.Columns(0).DataType)

        ' An empty string gives an empty table that still carries the name passed in.
        tabela = Utils.ConverteStringDataTable("t0849", String.Empty)
        Assert.Equal("t0849", tabela.TableName)
        Assert.Equal(0, tabela.Rows.Count)
    End Sub

    <Fact>
    Public Sub CampoLogicoSoAceitaUm()
        ' Only "1" counts as True, after trimming the spaces. "true" is False even with a True
        ' default, which applies only when the key is missing.
        Configura("Um= 1 ", "Verdade=true")
        Assert.True(Utilitarios.Config.CampoLógico("Um"))
        Assert.False(Utilitarios.Config.CampoLógico("Verdade", True))
        Assert.True(Utilitarios.Config.CampoLógico("NaoExiste", True))
        Assert.False(Utilitarios.Config.CampoLógico("NaoExiste"))
    End Sub

End Class
