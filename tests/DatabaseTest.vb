' Tests call the SQL CLR functions as plain .NET methods, with no server behind them: the public
' UserDefinedFunctions members are called directly, while the Friend modules and OggettoMail are
' reached through Chiama and NuovaMail. Each test builds its own inputs, so the tests share no
' state and can run in any order. The mail tests create an OggettoMail with only an organization
' and then expand or translate template text. The XML test reads the values that reflection writes
' back into the argument array after the call.
Imports System.Data.SqlTypes
Imports System.Reflection
Imports LanleRix.Database
Imports Xunit

''' <summary>
''' 014 LanleRix.Database, the SQL CLR assembly: the T-SQL functions that need no database, the
''' mail template expansion, and the conversion and XML rules the procedures build their SQL on.
''' The assembly's modules and OggettoMail are Friend, so they are reached by reflection.
''' </summary>
Public Class DatabaseTest

    ''' <summary>
    ''' Friend types are found by full name in this assembly, which is reached through the public
    ''' UserDefinedFunctions type.
    ''' </summary>
    Private Shared ReadOnly Assembly014 As Assembly = GetType(UserDefinedFunctions).Assembly

    Private Shared Function Chiama(ByVal Modulo As String, ByVal Nome As String, ByVal ParamArray Argomenti() As Object) As Object
        ' The overload is chosen by each argument's runtime type, so every argument must be
        ' non-null, or GetType fails before the method is looked up.
        Dim Tipi = Argomenti.Select(Function(a) a.GetType()).ToArray()
        Return Assembly014.GetType("LanleRix.Database." & Modulo).GetMethod(Nome, Tipi).Invoke(Nothing, Argomenti)
    End Function

    Private Shared Function NuovaMail(ByVal SIDOrganizzazione As Guid) As Object
        ' Only the third constructor argument is set, the organization as a SqlGuid.
        ' EspandiTemplate later writes this value in place of [[GB_sidorganizzazione]].
        Return Activator.CreateInstance(Assembly014.GetType("LanleRix.Database.OggettoMail"), New Object() {Nothing, Nothing, New SqlGuid(SIDOrganizzazione)})
    End Function

    <Fact>
    Public Sub FNTicketStatusDescriptionDaIlCodiceDelloStato()
        Assert.Equal("OPEN_ASSIGNED_PROCESSING", UserDefinedFunctions.FNTicketStatusDescription(New SqlByte(StatusChiamata.APERTA_ASSEGNATA_IN_LAVORAZIONE)).Value)
        Assert.Equal("CANCELED", UserDefinedFunctions.FNTicketStatusDescription(New SqlByte(StatusChiamata.ANNULLATA)).Value)
        ' 200 matches no status code, so the function returns the fallback text.
        Assert.Equal("NOT_DEFINED", UserDefinedFunctions.FNTicketStatusDescription(New SqlByte(200)).Value)
    End Sub

    <Fact>
    Public Sub FNErrorDebugDaIlNomeDelCodice()
        Assert.Equal("ERRORE_094_Log_ticket_attivato_ma_server_modifiche_diverso", UserDefinedFunctions.FNErrorDebug(New SqlInt32(-94)).Value)
        Assert.Equal("CODICE_023_Diritti_esecuzione_verificati_correttamente", UserDefinedFunctions.FNErrorDebug(New SqlInt32(23)).Value)
        ' Unknown codes come back as generic text that includes the number.
        Assert.Equal("Errore non specificato: 12345", UserDefinedFunctions.FNErrorDebug(New SqlInt32(12345)).Value)
    End Sub

    <Fact>
    Public Sub FunzioniDataPrimoDelMeseEGiornoDellaSettimana()
        ' The day is set to 1 and the time is dropped: 17 Feb 2024 at 15:30 becomes 1 Feb 2024 at
        ' midnight.
        Assert.Equal(New Date(2024, 2, 1), UserDefinedFunctions.FNFirstDayOfMonth(New SqlDateTime(New Date(2024, 2, 17, 15, 30, 0))).Value)
        ' Monday is 1 and Sunday 7, whatever the first day of the week of the session.
        Assert.Equal(1, UserDefinedFunctions.FNWeekDay(New SqlDateTime(New Date(2024, 6, 3))).Value)
        ' 3 June 2024 is a Monday and 9 June 2024 is a Sunday.
        Assert.Equal(7, UserDefinedFunctions.FNWeekDay(New SqlDateTime(New Date(2024, 6, 9))).Value)
    End Sub

    <Fact>
    Public Sub FNUserDomainLeggeIlDominioDellUtente()
        Assert.Equal("ACME", UserDefinedFunctions.FNUserDomain("ACME\mario").Value)
        ' Upper-casing lets the test accept the domain taken from the user@domain form whatever
        ' its case.
        Assert.Equal("ACME", UserDefinedFunctions.FNUserDomain("mario@acme.example.com").Value.ToUpper)
        Assert.Equal("", UserDefinedFunctions.FNUserDomain("mario").Value)
    End Sub

    <Fact>
    Public Sub EspandiTemplateSostituisceITokenTraISeparatori()
        Dim Organizzazione = Guid.NewGuid
        Dim Mail = NuovaMail(Organizzazione)
        Dim Espandi = Mail.GetType().GetMethod("EspandiTemplate")
        Dim Risultato = CStr(Espandi.Invoke(Mail, New Object() {"Org [[GB_sidorganizzazione]] fine", "0", "dd/MM/yyyy", False}))
        Assert.Equal("Org " & Organizzazione.ToString & " fine", Risultato)
        ' The group prefix is matched as written, the name within the group in any case; an
        ' unknown token comes back as its bare name, without the separators.
        Assert.Equal("x GB_Sconosciuto", CStr(Espandi.Invoke(Mail, New Object() {"x [[GB_Sconosciuto]]", "0", "dd/MM/yyyy", False})))
    End Sub

    <Fact>
    Public Sub TraduciTokenLegacyPortaIPercentualiAiTokenAttuali()
        Dim Mail = NuovaMail(Guid.NewGuid)
        Dim Traduci = Mail.GetType().GetMethod("TraduciTokenLegacy")
        ' Only %name% pairs are translated, so the lone "5%" at the end stays as it is.
        Assert.Equal("Call ST_NumeroChiamata at 5%", CStr(Traduci.Invoke(Mail, New Object() {"Call %numerochiamata% at 5%"})))
        Assert.Equal("", CStr(Traduci.Invoke(Mail, New Object() {""})))
    End Sub

    <Fact>
    Public Sub ConversioniPerLeStringheSQL()
        ' Hex digits are read in either case: 0a, FF and 10 give 10, 255 and 16. BinaryToSQLString
        ' then writes them back in upper case.
        Dim Byte1 = CType(Chiama("Funzioni_di_conversione", "StringToBinary", "0x0aFF10"), Byte())
        Assert.Equal(New Byte() {10, 255, 16}, Byte1)
        ' The array is wrapped so it reaches the method as one argument.
        Assert.Equal("0x0AFF10", Chiama("Funzioni_di_conversione", "BinaryToSQLString", New Object() {Byte1}))
        ' The 500 milliseconds do not appear in the ODBC timestamp literal.
        Assert.Equal("{ ts '2024-02-05 07:08:09' }", Chiama("Funzioni_di_conversione", "TimeToSQLString", New Date(2024, 2, 5, 7, 8, 9, 500)))
        ' The quote is doubled and the trailing space is kept.
        Assert.Equal("it''s ", Chiama("Funzioni_di_conversione", "FormattaStringaPerQuerySQL", "it's "))
    End Sub

    <Fact>
    Public Sub IntestazioneXMLDelConnettoreSenzaAttributoDaIlValoreDiRipiego()
        Dim Documento As New System.Xml.XmlDocument
        Documento.LoadXml("<ObjectHeader NomeNetBIOS='PC01' UUID='not-a-guid'/>")
        Dim Nodo As System.Xml.XmlNode = Documento.DocumentElement
        ' The third slot receives the result. Invoke copies the ByRef value back into this array,
        ' and the next line reads it from there.
        Dim Testo As Object() = {Nodo, "NomeNetBIOS", SqlString.Null}
        Assert.True(CBool(Assembly014.GetType("LanleRix.Database.Funzioni_XML").GetMethod("RicercaStringaDaXMLObjectHeader").Invoke(Nothing, Testo)))
        Assert.Equal("PC01", CType(Testo(2), SqlString).Value)
        Dim Guida As Object() = {Nodo, "UUID", New SqlGuid(Guid.NewGuid)}
        Assert.False(CBool(Assembly014.GetType("LanleRix.Database.Funzioni_XML").GetMethod("RicercaGUIDDaXMLObjectHeader").Invoke(Nothing, Guida)))
        ' An unreadable GUID returns False and resets the output to Guid.Empty, even though a
        ' random value was passed in.
        Assert.Equal(Guid.Empty, CType(Guida(2), SqlGuid).Value)
    End Sub

End Class
