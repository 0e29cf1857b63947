Imports System.Data
Imports System.Xml
Imports LanleRix.Database

''' <summary>
''' 014: the SQL CLR procedures and functions. Only what runs without a SQL Server is
''' tried here; the XML helpers are Friend and reached by reflection.
''' </summary>
Public Class ProcedureDatabaseTest

    ' An XML attribute "1.5" is read as one and a half, also where the culture's decimal
    ' separator is a comma and the dot separates groups of digits.
    <Xunit.Theory>
    <Xunit.InlineData("RicercaSingleDaXMLObjectHeader")>
    <Xunit.InlineData("RicercaDoubleDaXMLObjectHeader")>
    Public Sub NumeroDecimaleDellXMLLettoConIlPunto(Funzione As String)
        Dim Documento As New XmlDocument()
        Documento.LoadXml("<Oggetto Valore=""1.5""/>")
        Dim Metodo = GetType(UserDefinedFunctions).Assembly.GetType("LanleRix.Database.Funzioni_XML").GetMethod(Funzione)
        Dim Argomenti = New Object() {Documento.DocumentElement, "Valore", Nothing}
        Dim Prima = Threading.Thread.CurrentThread.CurrentCulture
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("it-IT")
        Try
            Xunit.Assert.True(CBool(Metodo.Invoke(Nothing, Argomenti)))
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = Prima
        End Try
        Dim Letto As Double = If(TypeOf Argomenti(2) Is SqlTypes.SqlSingle, CType(Argomenti(2), SqlTypes.SqlSingle).Value, CType(Argomenti(2), SqlTypes.SqlDouble).Value)
        Xunit.Assert.Equal(1.5, Letto)
    End Sub

End Class
