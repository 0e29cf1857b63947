' Reads one workstation row from Postazioni, chosen by organisation and workstation key, and
' returns every column through the ByRef parameters. A parameterised SELECT runs on the class's
' shared connection and transaction, and then one of three paths fills the outputs. If
' ExecuteReader throws, keys become GUID_NULLO, flags False, dates DATA_DUMMY and text fields the
' exception message. If no row matches, the same defaults apply but text is empty. Otherwise each
' column is read by ordinal. The method never opens, commits or closes the shared connection or
' transaction, so the caller must have them ready first.
Imports LanleRix.Database.AAA_Funzioni_Visual_Basic
Imports System.Data.SqlClient

Partial Friend Class OggettoMail

    '*******************************************************************
    'TABELLA: POSTAZIONI
    '*******************************************************************
    Public Sub OLD_LeggiValoriPostazione(ByVal SIDOrganizzazione As SqlTypes.SqlGuid, ByVal SIDPostazione As SqlTypes.SqlGuid, _
                                     ByRef SIDArea As SqlTypes.SqlGuid, ByRef SIDSito As SqlTypes.SqlGuid, ByRef SIDBuilding As SqlTypes.SqlGuid, _
                                     ByRef SIDPiano As SqlTypes.SqlGuid, ByRef SIDRoom As SqlTypes.SqlGuid, _
                                     ByRef SIDTipoPostazione As SqlTypes.SqlGuid, ByRef MatricolaAziendale As SqlTypes.SqlString, _
                                     ByRef Prefisso As SqlTypes.SqlString, _
                                     ByRef DescrizionePostazione As SqlTypes.SqlString, ByRef Ruolo As SqlTypes.SqlString, _
                                     ByRef LoginUtenteDominioAssociato As SqlTypes.SqlString, _
                                     ByRef Telefono As SqlTypes.SqlString, ByRef Telefono2 As SqlTypes.SqlString, _
                                     ByRef TelefonoMobile As SqlTypes.SqlString, ByRef TelefonoFax As SqlTypes.SqlString, _
                                     ByRef TelefonoAbitazione As SqlTypes.SqlString, ByRef TelefonoAbitazione2 As SqlTypes.SqlString, _
                                     ByRef EMail As SqlTypes.SqlString, ByRef Dipartimento As SqlTypes.SqlString, _
                                     ByRef NotePostazione As SqlTypes.SqlString, _
                                     ByRef SIDCentroCosto As SqlTypes.SqlGuid, ByRef SIDCentroSubCosto As SqlTypes.SqlGuid, ByRef SIDCentroSubSubCosto As SqlTypes.SqlGuid, _
                                     ByRef AttivaAssistenza As SqlTypes.SqlBoolean, _
                                     ByRef AttivaAggiornamentoAutomatico As SqlTypes.SqlBoolean, ByRef DataUltimoAggiornamentoAutomatico As SqlTypes.SqlDateTime, _
                                     ByRef SIDPostazioneManager As SqlTypes.SqlGuid, _
                                     ByRef SIDFornitoreSupporto As SqlTypes.SqlGuid, ByRef SIDContratto As SqlTypes.SqlGuid, ByRef SIDPriorità As SqlTypes.SqlGuid, ByRef SIDCopertura As SqlTypes.SqlGuid, _
                                     ByRef SIDTipoGruppoSupporto1 As SqlTypes.SqlGuid, ByRef SIDTipoGruppoSupporto2 As SqlTypes.SqlGuid, ByRef SIDGruppoSupporto As SqlTypes.SqlGuid, _
                                     ByRef SIDFlag1Postazione As SqlTypes.SqlGuid, ByRef NoteFlag1Postazione As SqlTypes.SqlString, _
                                     ByRef SIDFlag2Postazione As SqlTypes.SqlGuid, ByRef NoteFlag2Postazione As SqlTypes.SqlString, _
                                     ByRef SIDFlag3Postazione As SqlTypes.SqlGuid, ByRef NoteFlag3Postazione As SqlTypes.SqlString, _
                                     ByRef LoginOperatoreModifica As SqlTypes.SqlString, _
                                     ByRef DataModifica As SqlTypes.SqlDateTime, _
                                     ByRef LoginOperatoreCreazione As SqlTypes.SqlString, _
                                     ByRef DataCreazione As SqlTypes.SqlDateTime)

        Dim cmdSQL As SqlCommand
        Dim Riga As Integer
        Dim Comando As String
        Dim Errore As Boolean
        Dim DataReader As SqlDataReader = Nothing

        ' Errore records whether ExecuteReader failed. The outputs were already filled in the
        ' Catch block, so reading is skipped.
        Errore = False
        Comando = ""

        ' Each fragment ends with a comma and the next begins with spaces, so the joined text
        ' keeps the names apart, as in "SIDTipoPostazione,   MatricolaAziendale". The column order
        ' here is the order the ordinal reads below depend on.
        Comando = "Select SIDArea, SIDSito, SIDBuilding, SIDPiano, SIDRoom, SIDTipoPostazione,"
        ' suser_sname turns the stored SID into a login name on the server, so the login text is
        ' never stored in Postazioni itself.
        Comando = Comando & "   MatricolaAziendale, Prefisso, DescrizionePostazione, Ruolo, suser_sname(SIDUtenteDominioAssociato),"
        Comando = Comando & "   Telefono, Telefono2, TelefonoMobile, TelefonoFax, TelefonoAbitazione, TelefonoAbitazione2, EMail,"
        Comando = Comando & "   Dipartimento, NotePostazione, SIDCentroCosto, SIDCentroSubCosto, SIDCentroSubSubCosto, AttivaAssistenza,"
        Comando = Comando & "   AttivaAggiornamentoAutomatico, DataUltimoAggiornamentoAutomatico, SIDPostazioneManager, SIDFornitoreSupporto, SIDContratto,"
        Comando = Comando & "   SIDPriorità, SIDCopertura, SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, SIDGruppoSupporto,"
        Comando = Comando & "   SIDFlag1Postazione, NoteFlag1Postazione, SIDFlag2Postazione, NoteFlag2Postazione, SIDFlag3Postazione, NoteFlag3Postazione,"
        ' These two suser_sname columns, like the one for the associated domain user, can come
        ' back NULL. They are the only columns read inside their own Try below. The dates next to
        ' them are not.
        Comando = Comando & "   suser_sname(SIDOperatoreModifica), DataModifica, suser_sname(SIDOperatoreCreazione), DataCreazione"
        ' The leading space matters because the previous fragment ends in "DataCreazione" with no
        ' trailing space. Without it the text would run together as "DataCreazionefrom" and the
        ' statement would fail.
        Comando = Comando & " from Postazioni"
        ' Filtering on the organisation as well as the workstation keeps the lookup inside the
        ' organisation that was passed in.
        Comando = Comando & " where SIDOrganizzazione = @SIDOrganizzazione"
        ' The leading spaces again keep "@SIDOrganizzazione" and "and" from joining into one
        ' token.
        Comando = Comando & "   and SIDPostazione = @SIDPostazione"

        ' ConnessioneSQL_internal and TransazioneSQL_internal are class state shared with other
        ' methods. This method only borrows them, and nothing here changes their state.
        cmdSQL = New SqlCommand(Comando, ConnessioneSQL_internal)
        ' SqlClient refuses to run a command on a connection with an open local transaction unless
        ' the command is enlisted in it. Enlisting also lets the read see uncommitted changes made
        ' in that transaction.
        cmdSQL.Transaction = TransazioneSQL_internal
        ' The SqlGuid values make AddWithValue send uniqueidentifier parameters. No value is
        ' spliced into the command text.
        cmdSQL.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
        cmdSQL.Parameters.AddWithValue("@SIDPostazione", SIDPostazione)
        ' Only ExecuteReader is guarded by this Try. Errors while reading the row are not caught
        ' in this method, so they reach the caller after the reader is closed.
        Try
            DataReader = cmdSQL.ExecuteReader()
        Catch ex As Exception
            ' On failure every output is assigned, so the caller never receives the values it
            ' passed in. Text fields carry ex.Message, which lets a caller that shows any field
            ' see the error text.
            Errore = True
            SIDArea = GUID_NULLO
            SIDSito = GUID_NULLO
            SIDBuilding = GUID_NULLO
            SIDPiano = GUID_NULLO
            SIDRoom = GUID_NULLO
            SIDTipoPostazione = GUID_NULLO
            MatricolaAziendale = ex.Message
            Prefisso = ex.Message
            DescrizionePostazione = ex.Message
            Ruolo = ex.Message
            LoginUtenteDominioAssociato = ex.Message
            Telefono = ex.Message
            Telefono2 = ex.Message
            TelefonoMobile = ex.Message
            TelefonoFax = ex.Message
            TelefonoAbitazione = ex.Message
            TelefonoAbitazione2 = ex.Message
            EMail = ex.Message
            Dipartimento = ex.Message
            NotePostazione = ex.Message
            SIDCentroCosto = GUID_NULLO
            SIDCentroSubCosto = GUID_NULLO
            SIDCentroSubSubCosto = GUID_NULLO
            ' Both flags are forced to False on failure. A caller cannot tell this apart from a
            ' stored False by the flags alone.
            AttivaAssistenza = False
            AttivaAggiornamentoAutomatico = False
            DataUltimoAggiornamentoAutomatico = DATA_DUMMY
            SIDPostazioneManager = GUID_NULLO
            SIDFornitoreSupporto = GUID_NULLO
            SIDContratto = GUID_NULLO
            SIDPriorità = GUID_NULLO
            SIDCopertura = GUID_NULLO
            SIDTipoGruppoSupporto1 = GUID_NULLO
            SIDTipoGruppoSupporto2 = GUID_NULLO
            SIDGruppoSupporto = GUID_NULLO
            SIDFlag1Postazione = GUID_NULLO
            NoteFlag1Postazione = ex.Message
            SIDFlag2Postazione = GUID_NULLO
            NoteFlag2Postazione = ex.Message
            SIDFlag3Postazione = GUID_NULLO
            NoteFlag3Postazione = ex.Message
            ' The login outputs get the same "---\---" placeholder used when suser_sname yields
            ' NULL, so they never carry the error text.
            LoginOperatoreModifica = "---\---"
            DataModifica = DATA_DUMMY
            LoginOperatoreCreazione = "---\---"
            DataCreazione = DATA_DUMMY
        End Try
        ' DataReader exists only when ExecuteReader succeeded, so reading must stay inside this
        ' check.
        If Errore = False Then
            With DataReader
              ' Try/Finally with no Catch: the reader is closed even when a Get call throws on a
              ' NULL column, and that exception then leaves the method with some outputs already
              ' overwritten and the rest unchanged.
              Try
                ' Only the first row is read. The two keys in the WHERE clause are expected to
                ' identify at most one workstation.
                If .HasRows Then
                    ' HasRows being True means Read finds the first row, so its return value is
                    ' not checked. Any further rows are never read.
                    .Read()
                    ' Riga is the column ordinal and must follow the SELECT list exactly. Adding
                    ' or moving a column shifts every read after it. For example,
                    ' suser_sname(SIDUtenteDominioAssociato) is ordinal 10 and DataCreazione is
                    ' 43, out of 44 columns.
                    Riga = 0
                    ' GetGuid returns a Guid that is widened to SqlGuid. On this path the key
                    ' outputs therefore never hold SqlGuid.Null.
                    SIDArea = .GetGuid(Riga)
                    Riga = Riga + 1
                    SIDSito = .GetGuid(Riga)
                    Riga = Riga + 1
                    SIDBuilding = .GetGuid(Riga)
                    Riga = Riga + 1
                    SIDPiano = .GetGuid(Riga)
                    Riga = Riga + 1
                    SIDRoom = .GetGuid(Riga)
                    Riga = Riga + 1
                    SIDTipoPostazione = .GetGuid(Riga)
                    Riga = Riga + 1
                    ' Columns read without a Try need a non-NULL value. A NULL there throws out of
                    ' the method.
                    MatricolaAziendale = .GetString(Riga).Trim()
                    Riga = Riga + 1
                    Prefisso = .GetString(Riga).Trim()
                    Riga = Riga + 1
                    DescrizionePostazione = .GetString(Riga).Trim()
                    Riga = Riga + 1
                    Ruolo = .GetString(Riga).Trim()
                    Riga = Riga + 1
                    ' suser_sname returns NULL when the stored SID maps to no login. GetString
                    ' throws on NULL, so the placeholder is used instead.
                    Try
                        ' This Try covers one column only. A NULL here costs just this field, and
                        ' the reads after it continue at the next ordinal.
                        LoginUtenteDominioAssociato = .GetString(Riga).Trim()
                    Catch ex As Exception
                        LoginUtenteDominioAssociato = "---\---"
                    End Try
                    Riga = Riga + 1
                    ' Unlike the identity and flag note fields, the contact and note fields are
                    ' returned as stored, without Trim.
                    Telefono = .GetString(Riga)
                    Riga = Riga + 1
                    Telefono2 = .GetString(Riga)
                    Riga = Riga + 1
                    TelefonoMobile = .GetString(Riga)
                    Riga = Riga + 1
                    TelefonoFax = .GetString(Riga)
                    Riga = Riga + 1
                    TelefonoAbitazione = .GetString(Riga)
                    Riga = Riga + 1
                    TelefonoAbitazione2 = .GetString(Riga)
                    Riga = Riga + 1
                    EMail = .GetString(Riga)
                    Riga = Riga + 1
                    Dipartimento = .GetString(Riga)
                    Riga = Riga + 1
                    NotePostazione = .GetString(Riga)
                    Riga = Riga + 1
                    ' The three cost-centre levels are read on their own. Nothing here checks that
                    ' the sub-levels belong to the higher level.
                    SIDCentroCosto = .GetGuid(Riga)
                    Riga = Riga + 1
                    SIDCentroSubCosto = .GetGuid(Riga)
                    Riga = Riga + 1
                    SIDCentroSubSubCosto = .GetGuid(Riga)
                    Riga = Riga + 1
                    ' GetBoolean maps the column to True or False. A NULL throws instead of
                    ' producing SqlBoolean.Null.
                    AttivaAssistenza = .GetBoolean(Riga)
                    Riga = Riga + 1
                    AttivaAggiornamentoAutomatico = .GetBoolean(Riga)
                    Riga = Riga + 1
                    ' The DateTime is widened to SqlDateTime, so on a found row this output is a
                    ' real date and never DATA_DUMMY unless that value is stored.
                    DataUltimoAggiornamentoAutomatico = .GetDateTime(Riga)
                    Riga = Riga + 1
                    SIDPostazioneManager = .GetGuid(Riga)
                    Riga = Riga + 1
                    SIDFornitoreSupporto = .GetGuid(Riga)
                    Riga = Riga + 1
                    SIDContratto = .GetGuid(Riga)
                    Riga = Riga + 1
                    SIDPriorità = .GetGuid(Riga)
                    Riga = Riga + 1
                    SIDCopertura = .GetGuid(Riga)
                    Riga = Riga + 1
                    SIDTipoGruppoSupporto1 = .GetGuid(Riga)
                    Riga = Riga + 1
                    SIDTipoGruppoSupporto2 = .GetGuid(Riga)
                    Riga = Riga + 1
                    SIDGruppoSupporto = .GetGuid(Riga)
                    Riga = Riga + 1
                    ' Each flag SID is followed by its note at the next ordinal, 34 and 35 for
                    ' flag 1, up to 38 and 39 for flag 3. Unlike NotePostazione, these notes are
                    ' trimmed.
                    SIDFlag1Postazione = .GetGuid(Riga)
                    Riga = Riga + 1
                    NoteFlag1Postazione = .GetString(Riga).Trim()
                    Riga = Riga + 1
                    SIDFlag2Postazione = .GetGuid(Riga)
                    Riga = Riga + 1
                    NoteFlag2Postazione = .GetString(Riga).Trim()
                    Riga = Riga + 1
                    SIDFlag3Postazione = .GetGuid(Riga)
                    Riga = Riga + 1
                    NoteFlag3Postazione = .GetString(Riga).Trim()
                    Riga = Riga + 1
                    Try
                        ' This is the same fallback as for the associated user, applied to the
                        ' operator who last modified the row (ordinal 40).
                        LoginOperatoreModifica = .GetString(Riga).Trim()
                    Catch ex As Exception
                        LoginOperatoreModifica = "---\---"
                    End Try
                    Riga = Riga + 1
                    ' The modification date has no Try of its own, so a NULL DataModifica throws
                    ' even though the login before it is protected.
                    DataModifica = .GetDateTime(Riga)
                    Riga = Riga + 1
                    Try
                        LoginOperatoreCreazione = .GetString(Riga).Trim()
                    Catch ex As Exception
                        LoginOperatoreCreazione = "---\---"
                    End Try
                    Riga = Riga + 1
                    ' This is the last ordinal, 43. No check is made that the reader has exactly
                    ' this many columns, so a shorter SELECT fails here at run time.
                    DataCreazione = .GetDateTime(Riga)
                Else
                    ' No matching row: the defaults match the failure path except that text fields
                    ' are empty instead of holding ex.Message. A caller can therefore tell "not
                    ' found" from "query failed" by the text outputs.
                    SIDArea = GUID_NULLO
                    SIDSito = GUID_NULLO
                    SIDBuilding = GUID_NULLO
                    SIDPiano = GUID_NULLO
                    SIDRoom = GUID_NULLO
                    SIDTipoPostazione = GUID_NULLO
                    MatricolaAziendale = ""
                    Prefisso = ""
                    DescrizionePostazione = ""
                    Ruolo = ""
                    ' Here the associated login becomes an empty string. On a found row whose SID
                    ' has no login it becomes "---\---", so the two cases return different values.
                    LoginUtenteDominioAssociato = ""
                    Telefono = ""
                    Telefono2 = ""
                    TelefonoMobile = ""
                    TelefonoFax = ""
                    TelefonoAbitazione = ""
                    TelefonoAbitazione2 = ""
                    EMail = ""
                    Dipartimento = ""
                    NotePostazione = ""
                    SIDCentroCosto = GUID_NULLO
                    SIDCentroSubCosto = GUID_NULLO
                    SIDCentroSubSubCosto = GUID_NULLO
                    AttivaAssistenza = False
                    AttivaAggiornamentoAutomatico = False
                    ' The same DATA_DUMMY marker is used for all three dates in both default
                    ' paths. A caller can compare against that one constant to detect a missing
                    ' row or a failed query.
                    DataUltimoAggiornamentoAutomatico = DATA_DUMMY
                    SIDPostazioneManager = GUID_NULLO
                    SIDFornitoreSupporto = GUID_NULLO
                    SIDContratto = GUID_NULLO
                    SIDPriorità = GUID_NULLO
                    SIDCopertura = GUID_NULLO
                    SIDTipoGruppoSupporto1 = GUID_NULLO
                    SIDTipoGruppoSupporto2 = GUID_NULLO
                    SIDGruppoSupporto = GUID_NULLO
                    SIDFlag1Postazione = GUID_NULLO
                    NoteFlag1Postazione = ""
                    SIDFlag2Postazione = GUID_NULLO
                    NoteFlag2Postazione = ""
                    SIDFlag3Postazione = GUID_NULLO
                    NoteFlag3Postazione = ""
                    ' The operator logins keep "---\---" in all three paths, unlike the associated
                    ' login, which is empty when no row is found.
                    LoginOperatoreModifica = "---\---"
                    DataModifica = DATA_DUMMY
                    LoginOperatoreCreazione = "---\---"
                    DataCreazione = DATA_DUMMY
                End If
              Finally
                ' Without MARS a connection allows only one open reader. It must be closed before
                ' another command can run on the shared connection.
                .Close()
              End Try
            End With
        End If
    End Sub

End Class
