Imports System.Reflection
Imports System.Windows.Forms
Imports LanleRix.Forms

''' <summary>
''' 007 Forms: the contract panels' ticket box, the month picker, the documents' hex
''' conversion and a solution type reloaded after a failed load, with a database (here a server
''' that fails at once) out of reach.
''' </summary>
Public Class ProprietaVarieTest

    Private Const SERVER As String = "np:nessuno"

    ' A max ticket number typed with an exponent is held to the Integer range instead of crashing.
    <Xunit.Theory>
    <Xunit.InlineData(GetType(ProprietàContratto250))>
    <Xunit.InlineData(GetType(ProprietàContratto300))>
    <Xunit.InlineData(GetType(ProprietàContratto301))>
    <Xunit.InlineData(GetType(ProprietàContratto302))>
    Public Sub TicketMaxConEsponenteNonFallisce(Tipo As Type)
        Using Contratto = DirectCast(Activator.CreateInstance(Tipo), UserControl)
            Trova(Of TextBox)(Contratto, "TextBoxNumeroTicketMax").Text = "9e99"
            Xunit.Assert.Equal(Integer.MaxValue, CInt(Tipo.GetField("NumeroTicketMax_internal", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(Contratto)))
        End Using
    End Sub

    ' A year back from a month before the first allowed one stops at the first allowed date.
    <Xunit.Fact>
    Public Sub AnnoIndietroNonSuperaLaPrimaData()
        Using Picker As New MonthPicker
            Picker.PrimaDataPossibile = #4/1/2020#
            Picker.DataCorrente = #2/1/2021#
            Premi(Picker, "ButtonAnnoMeno")
            Xunit.Assert.Equal(#4/1/2020#, Picker.DataCorrente)
        End Using
    End Sub

    ' A document's bytes written as hex come back unchanged, with no trailing zero byte.
    <Xunit.Fact>
    Public Sub EsadecimaleTornaAgliStessiByte()
        Dim Lista As New OggettoListaDocumenti
        Xunit.Assert.Equal(New Byte() {10, 255}, Lista.StringToBinary(Lista.ByteToString({10, 255})))
        Using Documento As New FormProprietàDocumento
            Xunit.Assert.Equal(New Byte() {10, 255}, Documento.StringToBinary("0aff"))
        End Using
    End Sub

    ' After a load that cannot reach the server, a new solution type loads without the old error.
    <Xunit.Fact>
    Public Sub TipoSoluzioneDopoUnErroreSiRicarica()
        Using Soluzione As New ProprietàTipoSoluzione
            Dim Errore As Boolean, Messaggio As String = ""
            Soluzione.CaricaDati(TipoAzioneControllo.MODIFICA_LIVELLO_1, SERVER, "LanleRix", 5, Guid.NewGuid, Guid.NewGuid, Guid.Empty, Guid.Empty, "", Errore, Messaggio)
            Xunit.Assert.True(Errore)
            Soluzione.CaricaDati(TipoAzioneControllo.CREA_LIVELLO_1, SERVER, "LanleRix", 5, Guid.NewGuid, Guid.Empty, Guid.Empty, Guid.Empty, "", Errore, Messaggio)
            Xunit.Assert.False(Errore)
            Xunit.Assert.Equal("", Messaggio)
        End Using
    End Sub

End Class
