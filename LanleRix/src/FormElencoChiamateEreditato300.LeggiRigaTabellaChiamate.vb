' Reloads one row of the calls grid from the database and hands the fresh call data to
' AggiungiOModificaRigaTabellaChiamata. The row's Tag supplies the organization, year and
' call-number key. The row is reloaded only when that key matches the year and number passed in,
' or when both passed values are zero. The same 37-column SELECT is tried first against the
' StoricoChiamate table and then against two views, moving to the next source only when
' ExecuteReader throws, so all three must return the same columns in the same order. Columns are
' read by position with a running index, and NULL dates and logins become DATA_DUMMY, empty
' strings, GUID_SISTEMA or a placeholder text. A failed connection, or failures of all three
' queries, leave the grid row unchanged and raise nothing to the caller.
Option Explicit On
Option Infer Off

Imports System.Data.Common
Imports System.Windows.Forms
Imports System.Data
Imports System.Data.SqlTypes
Imports LanleRix.ModuloInizio
Imports LanleRix.ModuliComuni.FunzioniLinguaString
Imports LanleRix.ModuliComuni.FunzioniComuniTestoUnicode


Partial Public Class FormElencoChiamateEreditato300
    Inherits FormElencoChiamateEreditatoGenerico
    ''' <summary>
    ''' Refreshes grid row NumeroRiga. The year and number arguments act as a filter: the row is
    ''' reloaded only if its ticket key has that year and number, and passing zero for both reloads
    ''' the row whatever call it holds. Nothing is returned. The outcome is either a call to
    ''' AggiungiOModificaRigaTabellaChiamata for the same row index or no change at all.
    ''' </summary>
    Public Sub LeggiRigaTabellaChiamate(ByVal NumeroRiga As Int64, ByVal AnnoRiferimentoChiamataVisualizzata As Int16, ByVal NumeroChiamataVisualizzata As Int32)
        ' Holds only the three key fields copied from the row's Tag until the query result fills
        ' every other field, just before it is passed on.
        Dim ChiamataCorrente As OggettoChiamata300
        Dim Riga As DataGridViewRow
        Dim Dr As SqlClient.SqlDataReader
        Dim Errore As Boolean
        Dim ErroreStoredP As Boolean
        ' Sp is used here only to build the connection string from the server and database names,
        ' and it receives the form's connection timeout setting.
        Dim Sp As LanleRix.StoredProcedures.SP = New StoredProcedures.SP(ConnectionTimeOut_internal)
        ' Range check on the row index. With 5 rows, indices 0 to 4 pass, while -1 or 5 make the
        ' method end without doing anything. Because Rows.Count is an Integer, passing this check
        ' also means the CInt conversions of the Int64 index below cannot overflow.
        If NumeroRiga >= 0 And NumeroRiga < GrigliaDatiVB.Rows.Count Then
            Riga = GrigliaDatiVB.Rows.Item(CInt(NumeroRiga))
            Dim PuntatoreOggetto As StoredProcedures.PuntatoreOggettoTicket
            ' Each grid row's Tag is expected to hold a PuntatoreOggettoTicket, and the cast
            ' throws if it holds some other type.
            PuntatoreOggetto = CType(Riga.Tag, StoredProcedures.PuntatoreOggettoTicket)
            ChiamataCorrente.SIDOrganizzazione = PuntatoreOggetto.SIDOrganizzazione
            ChiamataCorrente.AnnoRiferimento = PuntatoreOggetto.AnnoRiferimento
            ChiamataCorrente.NumeroChiamata = PuntatoreOggetto.NumeroChiamata
            ' Year and number from the tag must both match the displayed call, or both displayed
            ' values must be zero. For example, with 0 and 0 any valid row is reloaded. With a
            ' non-zero year and number, a row whose tag carries a different number is skipped.
            ' VB's And and Or do not short-circuit, so all four comparisons are evaluated each
            ' time.
            If (ChiamataCorrente.AnnoRiferimento = AnnoRiferimentoChiamataVisualizzata And _
                ChiamataCorrente.NumeroChiamata = NumeroChiamataVisualizzata) Or _
               (AnnoRiferimentoChiamataVisualizzata = 0 And _
                NumeroChiamataVisualizzata = 0) Then
                Dim Cn0 As SqlClient.SqlConnection
                Dim Cm As SqlClient.SqlCommand
                Dim Str0, Str1, Str2 As String
                Dim CampoCorrente As Integer
                ' A new connection is created per call and closed in the outer Finally further
                ' down, so the method keeps no connection between calls.
                Cn0 = New SqlClient.SqlConnection(Sp.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
                Try
                    ' If opening fails, the exception is swallowed and Errore becomes True, so the
                    ' whole query block is skipped and the grid row keeps its old contents.
                    Cn0.Open()
                Catch ex As Exception
                    Errore = True
                    Dim MessaggioErrore As String = ex.Message
                End Try
                If Not (Errore) Then
                    ' Str0, Str1 and Str2 are the same SELECT over three different sources. The
                    ' reader below fetches every field by position, not by name, so the three
                    ' column lists must match in content and order. Adding or moving a column
                    ' means editing all three strings and the index walk together.
                    Str0 = "Select StoricoChiamate.SIDOrganizzazione,"
                    Str0 = Str0 + " StoricoChiamate.AnnoRiferimento,"
                    Str0 = Str0 + " StoricoChiamate.NumeroChiamata,"
                    Str0 = Str0 + " StoricoChiamate.SIDHardware,"
                    Str0 = Str0 + " StoricoChiamate.NomeContatto,"
                    Str0 = Str0 + " StoricoChiamate.TelefonoContatto,"
                    Str0 = Str0 + " StoricoChiamate.EMailContatto,"
                    Str0 = Str0 + " StoricoChiamate.SIDContratto,"
                    Str0 = Str0 + " StoricoChiamate.SIDPriorità,"
                    Str0 = Str0 + " StoricoChiamate.SIDCopertura,"
                    Str0 = Str0 + " StoricoChiamate.DataApertura,"
                    ' suser_sname turns a stored operator SID into a login name and returns NULL
                    ' when the SID cannot be resolved, which is why each login column is read
                    ' inside its own Try below.
                    Str0 = Str0 + " suser_sname(StoricoChiamate.SIDOperatoreApertura) as LoginOperatoreApertura,"
                    Str0 = Str0 + " StoricoChiamate.SIDGuasto,"
                    Str0 = Str0 + " StoricoChiamate.NoteGuasto,"
                    Str0 = Str0 + " StoricoChiamate.SIDGruppoSupporto,"
                    Str0 = Str0 + " StoricoChiamate.DataAssegnazione,"
                    Str0 = Str0 + " suser_sname(StoricoChiamate.SIDOperatoreAssegnazione) as LoginOperatoreAssegnazione,"
                    Str0 = Str0 + " suser_sname(StoricoChiamate.SIDOperatoreAssegnato) as LoginOperatoreAssegnato,"
                    Str0 = Str0 + " StoricoChiamate.DataSospensione,"
                    Str0 = Str0 + " suser_sname(StoricoChiamate.SIDOperatoreSospensione) as LoginOperatoreSospensione,"
                    Str0 = Str0 + " StoricoChiamate.SIDSospensione,"
                    Str0 = Str0 + " StoricoChiamate.NoteSospensione,"
                    Str0 = Str0 + " StoricoChiamate.DataChiusura,"
                    Str0 = Str0 + " suser_sname(StoricoChiamate.SIDOperatoreChiusura) as LoginOperatoreChiusura,"
                    Str0 = Str0 + " StoricoChiamate.SIDRiparazione,"
                    Str0 = Str0 + " StoricoChiamate.NoteRiparazione,"
                    Str0 = Str0 + " StoricoChiamate.SIDFlag1,"
                    Str0 = Str0 + " StoricoChiamate.NoteFlag1,"
                    Str0 = Str0 + " StoricoChiamate.SIDFlag2,"
                    Str0 = Str0 + " StoricoChiamate.NoteFlag2,"
                    Str0 = Str0 + " StoricoChiamate.SIDFlag3,"
                    Str0 = Str0 + " StoricoChiamate.NoteFlag3,"
                    Str0 = Str0 + " suser_sname(StoricoChiamate.SIDOperatoreModifica) as LoginOperatoreModifica,"
                    Str0 = Str0 + " StoricoChiamate.DataModifica,"
                    ' The two limit dates and the suspension total are computed per row by
                    ' database functions from the call key, contract, coverage, priority, hardware
                    ' and opening date. This code only reads their results, at positions 34, 35
                    ' and 36.
                    Str0 = Str0 + " dbo.FNDateResponseLimit(StoricoChiamate.SIDOrganizzazione,"
                    Str0 = Str0 + " StoricoChiamate.AnnoRiferimento,"
                    Str0 = Str0 + " StoricoChiamate.NumeroChiamata,"
                    Str0 = Str0 + "   StoricoChiamate.SIDContratto,"
                    Str0 = Str0 + "   StoricoChiamate.SIDCopertura,"
                    Str0 = Str0 + "   StoricoChiamate.SIDPriorità,"
                    Str0 = Str0 + "   StoricoChiamate.SIDHardware,"
                    Str0 = Str0 + "   StoricoChiamate.DataApertura) as DataResponseLimite,"
                    Str0 = Str0 + " dbo.FNDateFixLimit(StoricoChiamate.SIDOrganizzazione,"
                    Str0 = Str0 + " StoricoChiamate.AnnoRiferimento,"
                    Str0 = Str0 + " StoricoChiamate.NumeroChiamata,"
                    Str0 = Str0 + "   StoricoChiamate.SIDContratto,"
                    Str0 = Str0 + "   StoricoChiamate.SIDCopertura,"
                    Str0 = Str0 + "   StoricoChiamate.SIDPriorità,"
                    Str0 = Str0 + "   StoricoChiamate.SIDHardware,"
                    Str0 = Str0 + "   StoricoChiamate.DataApertura) as DataFixLimite"
                    ' The separating comma is at the start of this fragment because the previous
                    ' fragment ends without one, so the two must be edited together.
                    Str0 = Str0 + "  ,dbo.FNSuspensionTotalTime(StoricoChiamate.SIDOrganizzazione,"
                    Str0 = Str0 + "  StoricoChiamate.AnnoRiferimento,"
                    Str0 = Str0 + "  StoricoChiamate.NumeroChiamata) as MinutiSospensioneTotali"
                    Str0 += " from StoricoChiamate"
                    ' The full key is bound through three parameters, so the key values are never
                    ' concatenated into the SQL text.
                    Str0 = Str0 + " where SIDOrganizzazione = @SIDOrganizzazione"
                    Str0 = Str0 + "   and AnnoRiferimento = @AnnoRiferimento"
                    Str0 = Str0 + "   and NumeroChiamata = @NumeroChiamata"
                    ' Second source: the same column list over
                    ' VWStoricoChiamateNonAssegnateEAssegnateAMe, tried only if executing Str0
                    ' throws.
                    Str1 = "Select VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOrganizzazione,"
                    Str1 = Str1 + " VWStoricoChiamateNonAssegnateEAssegnateAMe.AnnoRiferimento,"
                    Str1 = Str1 + " VWStoricoChiamateNonAssegnateEAssegnateAMe.NumeroChiamata,"
                    Str1 = Str1 + " VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDHardware,"
                    Str1 = Str1 + " VWStoricoChiamateNonAssegnateEAssegnateAMe.NomeContatto,"
                    Str1 = Str1 + " VWStoricoChiamateNonAssegnateEAssegnateAMe.TelefonoContatto,"
                    Str1 = Str1 + " VWStoricoChiamateNonAssegnateEAssegnateAMe.EMailContatto,"
                    Str1 = Str1 + " VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDContratto,"
                    Str1 = Str1 + " VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDPriorità,"
                    Str1 = Str1 + " VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDCopertura,"
                    Str1 = Str1 + " VWStoricoChiamateNonAssegnateEAssegnateAMe.DataApertura,"
                    Str1 = Str1 + " suser_sname(VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOperatoreApertura) as LoginOperatoreApertura,"
                    Str1 = Str1 + " VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDGuasto,"
                    Str1 = Str1 + " VWStoricoChiamateNonAssegnateEAssegnateAMe.NoteGuasto,"
                    Str1 = Str1 + " VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDGruppoSupporto,"
                    Str1 = Str1 + " VWStoricoChiamateNonAssegnateEAssegnateAMe.DataAssegnazione,"
                    Str1 = Str1 + " suser_sname(VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOperatoreAssegnazione) as LoginOperatoreAssegnazione,"
                    Str1 = Str1 + " suser_sname(VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOperatoreAssegnato) as LoginOperatoreAssegnato,"
                    Str1 = Str1 + " VWStoricoChiamateNonAssegnateEAssegnateAMe.DataSospensione,"
                    Str1 = Str1 + " suser_sname(VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOperatoreSospensione) as LoginOperatoreSospensione,"
                    Str1 = Str1 + " VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDSospensione,"
                    Str1 = Str1 + " VWStoricoChiamateNonAssegnateEAssegnateAMe.NoteSospensione,"
                    Str1 = Str1 + " VWStoricoChiamateNonAssegnateEAssegnateAMe.DataChiusura,"
                    Str1 = Str1 + " suser_sname(VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOperatoreChiusura) as LoginOperatoreChiusura,"
                    Str1 = Str1 + " VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDRiparazione,"
                    Str1 = Str1 + " VWStoricoChiamateNonAssegnateEAssegnateAMe.NoteRiparazione,"
                    Str1 = Str1 + " VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDFlag1,"
                    Str1 = Str1 + " VWStoricoChiamateNonAssegnateEAssegnateAMe.NoteFlag1,"
                    Str1 = Str1 + " VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDFlag2,"
                    Str1 = Str1 + " VWStoricoChiamateNonAssegnateEAssegnateAMe.NoteFlag2,"
                    Str1 = Str1 + " VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDFlag3,"
                    Str1 = Str1 + " VWStoricoChiamateNonAssegnateEAssegnateAMe.NoteFlag3,"
                    Str1 = Str1 + " suser_sname(VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOperatoreModifica) as LoginOperatoreModifica,"
                    Str1 = Str1 + " VWStoricoChiamateNonAssegnateEAssegnateAMe.DataModifica,"
                    Str1 = Str1 + " dbo.FNDateResponseLimit(VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOrganizzazione,"
                    Str1 = Str1 + "   VWStoricoChiamateNonAssegnateEAssegnateAMe.AnnoRiferimento,"
                    Str1 = Str1 + "   VWStoricoChiamateNonAssegnateEAssegnateAMe.NumeroChiamata,"
                    Str1 = Str1 + "   VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDContratto,"
                    Str1 = Str1 + "   VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDCopertura,"
                    Str1 = Str1 + "   VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDPriorità,"
                    Str1 = Str1 + "   VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDHardware,"
                    Str1 = Str1 + "   VWStoricoChiamateNonAssegnateEAssegnateAMe.DataApertura) as DataResponseLimite,"
                    Str1 = Str1 + " dbo.FNDateFixLimit(VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOrganizzazione,"
                    Str1 = Str1 + "   VWStoricoChiamateNonAssegnateEAssegnateAMe.AnnoRiferimento,"
                    Str1 = Str1 + "   VWStoricoChiamateNonAssegnateEAssegnateAMe.NumeroChiamata,"
                    Str1 = Str1 + "   VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDContratto,"
                    Str1 = Str1 + "   VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDCopertura,"
                    Str1 = Str1 + "   VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDPriorità,"
                    Str1 = Str1 + "   VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDHardware,"
                    Str1 = Str1 + "   VWStoricoChiamateNonAssegnateEAssegnateAMe.DataApertura) as DataFixLimite"
                    Str1 = Str1 + "  ,dbo.FNSuspensionTotalTime(VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOrganizzazione,"
                    Str1 = Str1 + "  VWStoricoChiamateNonAssegnateEAssegnateAMe.AnnoRiferimento,"
                    Str1 = Str1 + "  VWStoricoChiamateNonAssegnateEAssegnateAMe.NumeroChiamata) as MinutiSospensioneTotali"
                    Str1 += " from VWStoricoChiamateNonAssegnateEAssegnateAMe"
                    Str1 = Str1 + " where SIDOrganizzazione = @SIDOrganizzazione"
                    Str1 = Str1 + "   and AnnoRiferimento = @AnnoRiferimento"
                    Str1 = Str1 + "   and NumeroChiamata = @NumeroChiamata"
                    ' Third and last source, VWStoricoChiamateAssegnateAMe, tried only if both
                    ' earlier queries have thrown.
                    Str2 = "Select VWStoricoChiamateAssegnateAMe.SIDOrganizzazione,"
                    Str2 = Str2 + " VWStoricoChiamateAssegnateAMe.AnnoRiferimento,"
                    Str2 = Str2 + " VWStoricoChiamateAssegnateAMe.NumeroChiamata,"
                    Str2 = Str2 + " VWStoricoChiamateAssegnateAMe.SIDHardware,"
                    Str2 = Str2 + " VWStoricoChiamateAssegnateAMe.NomeContatto,"
                    Str2 = Str2 + " VWStoricoChiamateAssegnateAMe.TelefonoContatto,"
                    Str2 = Str2 + " VWStoricoChiamateAssegnateAMe.EMailContatto,"
                    Str2 = Str2 + " VWStoricoChiamateAssegnateAMe.SIDContratto,"
                    Str2 = Str2 + " VWStoricoChiamateAssegnateAMe.SIDPriorità,"
                    Str2 = Str2 + " VWStoricoChiamateAssegnateAMe.SIDCopertura,"
                    Str2 = Str2 + " VWStoricoChiamateAssegnateAMe.DataApertura,"
                    Str2 = Str2 + " suser_sname(VWStoricoChiamateAssegnateAMe.SIDOperatoreApertura) as LoginOperatoreApertura,"
                    Str2 = Str2 + " VWStoricoChiamateAssegnateAMe.SIDGuasto,"
                    Str2 = Str2 + " VWStoricoChiamateAssegnateAMe.NoteGuasto,"
                    Str2 = Str2 + " VWStoricoChiamateAssegnateAMe.SIDGruppoSupporto,"
                    Str2 = Str2 + " VWStoricoChiamateAssegnateAMe.DataAssegnazione,"
                    Str2 = Str2 + " suser_sname(VWStoricoChiamateAssegnateAMe.SIDOperatoreAssegnazione) as LoginOperatoreAssegnazione,"
                    Str2 = Str2 + " suser_sname(VWStoricoChiamateAssegnateAMe.SIDOperatoreAssegnato) as LoginOperatoreAssegnato,"
                    Str2 = Str2 + " VWStoricoChiamateAssegnateAMe.DataSospensione,"
                    Str2 = Str2 + " suser_sname(VWStoricoChiamateAssegnateAMe.SIDOperatoreSospensione) as LoginOperatoreSospensione,"
                    Str2 = Str2 + " VWStoricoChiamateAssegnateAMe.SIDSospensione,"
                    Str2 = Str2 + " VWStoricoChiamateAssegnateAMe.NoteSospensione,"
                    Str2 = Str2 + " VWStoricoChiamateAssegnateAMe.DataChiusura,"
                    Str2 = Str2 + " suser_sname(VWStoricoChiamateAssegnateAMe.SIDOperatoreChiusura) as LoginOperatoreChiusura,"
                    Str2 = Str2 + " VWStoricoChiamateAssegnateAMe.SIDRiparazione,"
                    Str2 = Str2 + " VWStoricoChiamateAssegnateAMe.NoteRiparazione,"
                    Str2 = Str2 + " VWStoricoChiamateAssegnateAMe.SIDFlag1,"
                    Str2 = Str2 + " VWStoricoChiamateAssegnateAMe.NoteFlag1,"
                    Str2 = Str2 + " VWStoricoChiamateAssegnateAMe.SIDFlag2,"
                    Str2 = Str2 + " VWStoricoChiamateAssegnateAMe.NoteFlag2,"
                    Str2 = Str2 + " VWStoricoChiamateAssegnateAMe.SIDFlag3,"
                    Str2 = Str2 + " VWStoricoChiamateAssegnateAMe.NoteFlag3,"
                    Str2 = Str2 + " suser_sname(VWStoricoChiamateAssegnateAMe.SIDOperatoreModifica) as LoginOperatoreModifica,"
                    Str2 = Str2 + " VWStoricoChiamateAssegnateAMe.DataModifica,"
                    Str2 = Str2 + " dbo.FNDateResponseLimit(VWStoricoChiamateAssegnateAMe.SIDOrganizzazione,"
                    Str2 = Str2 + "   VWStoricoChiamateAssegnateAMe.AnnoRiferimento,"
                    Str2 = Str2 + "   VWStoricoChiamateAssegnateAMe.NumeroChiamata,"
                    Str2 = Str2 + "   VWStoricoChiamateAssegnateAMe.SIDContratto,"
                    Str2 = Str2 + "   VWStoricoChiamateAssegnateAMe.SIDCopertura,"
                    Str2 = Str2 + "   VWStoricoChiamateAssegnateAMe.SIDPriorità,"
                    Str2 = Str2 + "   VWStoricoChiamateAssegnateAMe.SIDHardware,"
                    Str2 = Str2 + "   VWStoricoChiamateAssegnateAMe.DataApertura) as DataResponseLimite,"
                    Str2 = Str2 + " dbo.FNDateFixLimit(VWStoricoChiamateAssegnateAMe.SIDOrganizzazione,"
                    Str2 = Str2 + "   VWStoricoChiamateAssegnateAMe.AnnoRiferimento,"
                    Str2 = Str2 + "   VWStoricoChiamateAssegnateAMe.NumeroChiamata,"
                    Str2 = Str2 + "   VWStoricoChiamateAssegnateAMe.SIDContratto,"
                    Str2 = Str2 + "   VWStoricoChiamateAssegnateAMe.SIDCopertura,"
                    Str2 = Str2 + "   VWStoricoChiamateAssegnateAMe.SIDPriorità,"
                    Str2 = Str2 + "   VWStoricoChiamateAssegnateAMe.SIDHardware,"
                    Str2 = Str2 + "   VWStoricoChiamateAssegnateAMe.DataApertura) as DataFixLimite"
                    Str2 = Str2 + "  ,dbo.FNSuspensionTotalTime(VWStoricoChiamateAssegnateAMe.SIDOrganizzazione,"
                    Str2 = Str2 + "  VWStoricoChiamateAssegnateAMe.AnnoRiferimento,"
                    Str2 = Str2 + "  VWStoricoChiamateAssegnateAMe.NumeroChiamata) as MinutiSospensioneTotali"
                    Str2 += " from VWStoricoChiamateAssegnateAMe"
                    Str2 = Str2 + " where SIDOrganizzazione = @SIDOrganizzazione"
                    Str2 = Str2 + "   and AnnoRiferimento = @AnnoRiferimento"
                    Str2 = Str2 + "   and NumeroChiamata = @NumeroChiamata"
                    ' AddWithValue infers each parameter's SQL type from the .NET type of the key
                    ' field it receives. Each fallback builds a fresh command on the same open
                    ' connection, so the three parameters are added again every time.
                    Cm = New SqlClient.SqlCommand(Str0, Cn0)
                    Cm.Parameters.AddWithValue("@SIDOrganizzazione", ChiamataCorrente.SIDOrganizzazione)
                    Cm.Parameters.AddWithValue("@AnnoRiferimento", ChiamataCorrente.AnnoRiferimento)
                    Cm.Parameters.AddWithValue("@NumeroChiamata", ChiamataCorrente.NumeroChiamata)
                    Try
                        ' Any exception from ExecuteReader, whatever its cause, only sets the flag
                        ' and moves on to the next source. The message is captured but not
                        ' reported.
                        Dr = Cm.ExecuteReader
                        'Se errore provo leggere se è un utente di 2. o piu livello
                    Catch ex As Exception
                        ErroreStoredP = True
                        Dim MessaggioErrore As String = ex.Message
                    End Try
                    ' The flag is reset before each retry, so after this chain it is True only if
                    ' the last query attempted also failed. For example, if Str0 throws and Str1
                    ' succeeds, the flag ends False and Dr reads from the first view.
                    If (ErroreStoredP) Then
                        ErroreStoredP = False

                        Cm = New SqlClient.SqlCommand(Str1, Cn0)
                        Cm.Parameters.AddWithValue("@SIDOrganizzazione", ChiamataCorrente.SIDOrganizzazione)
                        Cm.Parameters.AddWithValue("@AnnoRiferimento", ChiamataCorrente.AnnoRiferimento)
                        Cm.Parameters.AddWithValue("@NumeroChiamata", ChiamataCorrente.NumeroChiamata)
                        Try
                            Dr = Cm.ExecuteReader
                        Catch ex As Exception
                            ErroreStoredP = True
                            Dim MessaggioErrore As String = ex.Message
                        End Try

                        ' Reached only when Str1 also failed. Str2 is the final attempt, and if it
                        ' throws too, the flag stays True and Dr is never assigned.
                        If (ErroreStoredP) Then
                            ErroreStoredP = False
                            Cm = New SqlClient.SqlCommand(Str2, Cn0)
                            Cm.Parameters.AddWithValue("@SIDOrganizzazione", ChiamataCorrente.SIDOrganizzazione)
                            Cm.Parameters.AddWithValue("@AnnoRiferimento", ChiamataCorrente.AnnoRiferimento)
                            Cm.Parameters.AddWithValue("@NumeroChiamata", ChiamataCorrente.NumeroChiamata)
                            Try
                                Dr = Cm.ExecuteReader
                                'Se errore provo leggere se è un utente di 2. o piu livello
                            Catch ex As Exception
                                ErroreStoredP = True
                                Dim MessaggioErrore As String = ex.Message
                            End Try
                        End If
                    End If

                    ' This Try has no Catch. Whatever happens below, including an exception from a
                    ' positional read, the Finally closes the connection and the exception still
                    ' propagates to the caller.
                    Try
                    ' When all three queries failed there is no reader, so the reading block is
                    ' skipped and only the connection is closed.
                    If Not (ErroreStoredP) Then
                        With Dr
                            Try
                            ' An empty result leaves ChiamataCorrente with only its key fields,
                            ' and the grid row is not touched.
                            If .HasRows Then
                                ' Only the first row is used. HasRows has already ensured that a
                                ' row exists, so the Boolean returned by Read is not checked.
                                .Read()
                                ' CampoCorrente is a running column index that starts at 0 and
                                ' must reach 36 at MinutiSospensioneTotali. Each branch below
                                ' advances it the same number of times, so later fields stay
                                ' aligned with the SELECT order.
                                CampoCorrente = 0
                                ChiamataCorrente.SIDOrganizzazione = .GetGuid(CampoCorrente)
                                CampoCorrente += 1
                                ChiamataCorrente.AnnoRiferimento = .GetInt16(CampoCorrente)
                                CampoCorrente += 1
                                ChiamataCorrente.NumeroChiamata = .GetInt32(CampoCorrente)
                                CampoCorrente += 1
                                ChiamataCorrente.SIDHardware = .GetGuid(CampoCorrente)
                                CampoCorrente += 1
                                ' Trim removes leading and trailing spaces from text columns.
                                ' Fields read without their own Try, like this one, must not be
                                ' NULL, because GetString, GetGuid and GetDateTime throw on NULL
                                ' and the exception leaves the method through the Finally blocks.
                                ChiamataCorrente.NomeContatto = Trim(.GetString(CampoCorrente))
                                CampoCorrente += 1
                                ChiamataCorrente.TelefonoContatto = Trim(.GetString(CampoCorrente))
                                CampoCorrente += 1
                                ChiamataCorrente.EMailContatto = Trim(.GetString(CampoCorrente))
                                CampoCorrente += 1
                                ChiamataCorrente.SIDContratto = .GetGuid(CampoCorrente)
                                CampoCorrente += 1
                                ChiamataCorrente.SIDPriorità = .GetGuid(CampoCorrente)
                                CampoCorrente += 1
                                ChiamataCorrente.SIDCopertura = .GetGuid(CampoCorrente)
                                CampoCorrente += 1
                                ChiamataCorrente.DataApertura = .GetDateTime(CampoCorrente)
                                CampoCorrente += 1
                                ' Position 11. A NULL or unreadable login becomes the literal
                                ' placeholder ---\---, which keeps it distinct from the empty
                                ' string used below for operators that do not apply.
                                Try
                                    ChiamataCorrente.LoginOperatoreApertura = Trim(.GetString(CampoCorrente))
                                Catch ex As Exception
                                    ChiamataCorrente.LoginOperatoreApertura = "---\---"
                                End Try
                                CampoCorrente += 1
                                ChiamataCorrente.SIDGuasto = .GetGuid(CampoCorrente)
                                CampoCorrente += 1
                                ChiamataCorrente.NoteGuasto = Trim(.GetString(CampoCorrente))
                                CampoCorrente += 1
                                ChiamataCorrente.SIDGruppoSupporto = .GetGuid(CampoCorrente)
                                CampoCorrente += 1
                                ' Position 15. A NULL assignment date makes GetDateTime throw and
                                ' is replaced by DATA_DUMMY, which then serves as the "not
                                ' assigned" marker for the branch below.
                                Try
                                    ChiamataCorrente.DataAssegnazione = .GetDateTime(CampoCorrente)
                                Catch ex As Exception
                                    'LP349-512
                                    ChiamataCorrente.DataAssegnazione = DATA_DUMMY
                                End Try
                                ' Assigned call: positions 16 and 17 are read as the assigning and
                                ' the assigned operator logins, each with the placeholder
                                ' fallback. A stored date equal to DATA_DUMMY would take the
                                ' unassigned branch.
                                If (ChiamataCorrente.DataAssegnazione <> DATA_DUMMY) Then
                                    CampoCorrente += 1
                                    Try
                                        ChiamataCorrente.LoginOperatoreAssegnazione = Trim(.GetString(CampoCorrente))
                                    Catch ex As Exception
                                        ChiamataCorrente.LoginOperatoreAssegnazione = "---\---"
                                    End Try
                                    CampoCorrente += 1
                                    Try
                                        ChiamataCorrente.LoginOperatoreAssegnato = Trim(.GetString(CampoCorrente))
                                    Catch ex As Exception
                                        ChiamataCorrente.LoginOperatoreAssegnato = "---\---"
                                    End Try
                                Else
                                    ' Unassigned call: both logins are set to empty strings
                                    ' without reading, but CampoCorrente still moves past 16 and
                                    ' 17, so DataSospensione is read from position 18 in both
                                    ' branches.
                                    CampoCorrente += 1
                                    ChiamataCorrente.LoginOperatoreAssegnazione = ""
                                    CampoCorrente += 1
                                    ChiamataCorrente.LoginOperatoreAssegnato = ""
                                End If
                                ' Position 18. The same NULL-to-DATA_DUMMY mapping decides whether
                                ' the suspension group at positions 19 to 21 is read.
                                CampoCorrente += 1
                                Try
                                    ChiamataCorrente.DataSospensione = .GetDateTime(CampoCorrente)
                                Catch ex As Exception
                                    'LP349-512
                                    ChiamataCorrente.DataSospensione = DATA_DUMMY
                                End Try
                                ' Suspended call: login, suspension reason SID and notes come from
                                ' positions 19, 20 and 21. Only the login has a fallback, so a
                                ' NULL reason or note throws.
                                If (ChiamataCorrente.DataSospensione <> DATA_DUMMY) Then
                                    CampoCorrente += 1
                                    Try
                                        ChiamataCorrente.LoginOperatoreSospensione = Trim(.GetString(CampoCorrente))
                                    Catch ex As Exception
                                        ChiamataCorrente.LoginOperatoreSospensione = "---\---"
                                    End Try
                                    CampoCorrente += 1
                                    ChiamataCorrente.SIDSospensione = .GetGuid(CampoCorrente)
                                    CampoCorrente += 1
                                    ChiamataCorrente.NoteSospensione = Trim(.GetString(CampoCorrente))
                                Else
                                    CampoCorrente += 1
                                    ChiamataCorrente.LoginOperatoreSospensione = ""
                                    CampoCorrente += 1
                                    ' Without a suspension date, the reason is set to GUID_SISTEMA
                                    ' instead of being read, and the index still skips three
                                    ' columns to land on 21.
                                    ChiamataCorrente.SIDSospensione = GUID_SISTEMA
                                    CampoCorrente += 1
                                    ChiamataCorrente.NoteSospensione = ""
                                End If
                                ' Position 22. Closing follows the suspension pattern, covering
                                ' positions 23 to 25 for the login, the repair SID and the repair
                                ' notes.
                                CampoCorrente += 1
                                Try
                                    ChiamataCorrente.DataChiusura = .GetDateTime(CampoCorrente)
                                Catch ex As Exception
                                    'LP349-512
                                    ChiamataCorrente.DataChiusura = DATA_DUMMY
                                End Try
                                If (ChiamataCorrente.DataChiusura <> DATA_DUMMY) Then
                                    CampoCorrente += 1
                                    Try
                                        ChiamataCorrente.LoginOperatoreChiusura = Trim(.GetString(CampoCorrente))
                                    Catch ex As Exception
                                        ChiamataCorrente.LoginOperatoreChiusura = "---\---"
                                    End Try
                                    CampoCorrente += 1
                                    ChiamataCorrente.SIDRiparazione = .GetGuid(CampoCorrente)
                                    CampoCorrente += 1
                                    ChiamataCorrente.NoteRiparazione = Trim(.GetString(CampoCorrente))
                                Else
                                    ' Call not closed: empty login and notes, GUID_SISTEMA as the
                                    ' repair SID, and the index advanced to 25 without reading.
                                    CampoCorrente += 1
                                    ChiamataCorrente.LoginOperatoreChiusura = ""
                                    CampoCorrente += 1
                                    ChiamataCorrente.SIDRiparazione = GUID_SISTEMA
                                    CampoCorrente += 1
                                    ChiamataCorrente.NoteRiparazione = ""
                                End If
                                ' Positions 26 to 31 are the three flag SID and note pairs, read
                                ' unconditionally and without NULL handling.
                                CampoCorrente += 1
                                ChiamataCorrente.SIDFlag1 = .GetGuid(CampoCorrente)
                                CampoCorrente += 1
                                ChiamataCorrente.NoteFlag1 = Trim(.GetString(CampoCorrente))
                                CampoCorrente += 1
                                ChiamataCorrente.SIDFlag2 = .GetGuid(CampoCorrente)
                                CampoCorrente += 1
                                ChiamataCorrente.NoteFlag2 = Trim(.GetString(CampoCorrente))
                                CampoCorrente += 1
                                ChiamataCorrente.SIDFlag3 = .GetGuid(CampoCorrente)
                                CampoCorrente += 1
                                ChiamataCorrente.NoteFlag3 = Trim(.GetString(CampoCorrente))
                                CampoCorrente += 1
                                ' Position 32, the last modifier's login, with the same
                                ' placeholder fallback. DataModifica at position 33 has none and
                                ' must not be NULL.
                                Try
                                    ChiamataCorrente.LoginOperatoreModifica = Trim(.GetString(CampoCorrente))
                                Catch ex As Exception
                                    ChiamataCorrente.LoginOperatoreModifica = "---\---"
                                End Try
                                CampoCorrente += 1
                                ChiamataCorrente.DataModifica = .GetDateTime(CampoCorrente)
                                '--------Aggiunte per variabili nuove
                                CampoCorrente += 1
                                ' Positions 34 and 35 hold the limit dates returned by the SQL
                                ' functions and are read without NULL handling.
                                ChiamataCorrente.DataResponseLimite = .GetDateTime(CampoCorrente)
                                CampoCorrente += 1
                                ChiamataCorrente.DataFixLimite = .GetDateTime(CampoCorrente)
                                CampoCorrente += 1
                                ' Position 36, the last column. GetInt32 requires the function
                                ' result to arrive as an int, so a different return type in the
                                ' database would make this read throw.
                                ChiamataCorrente.MinutiSospensioneTotali = .GetInt32(CampoCorrente)
                                ' Only the open-calls and closed-calls lists refresh the grid,
                                ' passing True for open and False for closed. For any other
                                ' TipoElencoCorrente_internal value, the fetched data is
                                ' discarded.
                                Select Case (TipoElencoCorrente_internal)
                                    Case TipoElencoChiamate.CHIAMATE_APERTE
                                        AggiungiOModificaRigaTabellaChiamata(CInt(NumeroRiga), ChiamataCorrente, True)
                                    Case TipoElencoChiamate.CHIAMATE_CHIUSE
                                        AggiungiOModificaRigaTabellaChiamata(CInt(NumeroRiga), ChiamataCorrente, False)
                                End Select
                            End If
                            Finally
                            ' Runs whenever a reader was obtained, including when a positional
                            ' read throws, and closes it before the outer Finally closes the
                            ' connection.
                            .Close()
                            End Try
                        End With
                    End If
                    Finally
                    ' Runs whenever the connection opened, whether the queries all failed,
                    ' returned no row, or filled the grid row.
                    Cn0.Close()
                    End Try
                End If
            End If
        End If
    End Sub

End Class
