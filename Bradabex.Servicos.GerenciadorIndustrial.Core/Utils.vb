Imports System.Globalization
Imports System.IO

''' <summary>
''' Reads the settings and turns the web service's replies into values. Every conversion gives a
''' neutral value (0, empty text or the default) instead of failing on Nothing, DBNull or text
''' that isn't a number.
''' </summary>
Public Module Utils

    ''' <summary>
    ''' The appSettings value, or String.Empty when the key is missing.
    ''' </summary>
    Public Function Config(ByVal nome As String) As String
        Dim valor As String = System.Configuration.ConfigurationManager.AppSettings(nome)
        If valor Is Nothing Then Return String.Empty
        Return valor
    End Function

    ''' <summary>
    ''' The whole part of a number or of numeric text: "12" gives 12, "2,5" and "2.5" give 2.
    ''' </summary>
    Public Function [CInt](ByVal valor As Object) As Integer
        Return Convert.ToInt32(Math.Truncate([CDbl](valor)))
    End Function

    ''' <summary>
    ''' Both "," and "." are read as the decimal point.
    ''' </summary>
    Public Function [CDbl](ByVal valor As Object) As Double
        Dim numero As Double
        If valor Is Nothing OrElse valor Is DBNull.Value Then Return 0
        If Double.TryParse(valor.ToString.Trim.Replace(",", "."), NumberStyles.Float, CultureInfo.InvariantCulture, numero) Then Return numero
        Return 0
    End Function

    ''' <summary>
    ''' padrao for Nothing, DBNull or empty text; otherwise True/False text, or a number where
    ''' anything but zero is True.
    ''' </summary>
    Public Function [CBool](ByVal valor As Object, ByVal padrao As Boolean) As Boolean
        Dim logico As Boolean
        If String.IsNullOrEmpty([CStr](valor)) Then Return padrao
        If Boolean.TryParse(valor.ToString.Trim, logico) Then Return logico
        Return [CDbl](valor) <> 0
    End Function

    Public Function [CStr](ByVal valor As Object) As String
        If valor Is Nothing OrElse valor Is DBNull.Value Then Return String.Empty
        Return valor.ToString
    End Function

    ''' <summary>
    ''' True when valor is six digits DDMMAA naming a real date.
    ''' </summary>
    Public Function [CDate](ByVal valor As String) As Boolean
        Dim data As Date
        Return valor IsNot Nothing AndAlso valor.Length = 6 AndAlso valor.All(Function(c) Char.IsDigit(c)) AndAlso
            Date.TryParseExact(valor, "ddMMyy", CultureInfo.InvariantCulture, DateTimeStyles.None, data)
    End Function

    ''' <summary>
    ''' Reads a table the web service wrote with DataTable.WriteXml(..., XmlWriteMode.WriteSchema)
    ''' and names it nome. Empty text gives an empty table.
    ''' </summary>
    Public Function ConverteStringDataTable(ByVal nome As String, ByVal texto As String) As DataTable
        Dim dados As New DataSet
        If Not String.IsNullOrEmpty(texto) Then dados.ReadXml(New StringReader(texto))
        If dados.Tables.Count = 0 Then Return New DataTable(nome)
        dados.Tables(0).TableName = nome
        Return dados.Tables(0)
    End Function

End Module
