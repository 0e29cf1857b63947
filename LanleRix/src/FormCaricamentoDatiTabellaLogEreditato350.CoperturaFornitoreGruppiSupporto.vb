' Looks up, and creates when absent, the records for a supplier, a coverage, and a two-level
' support-group type with its support group, keyed by organization and by the GUIDs of their
' parent records, and hands each GUID back through a ByRef argument. Every function follows the
' same path: open a connection, query by description, take the first match, and otherwise log an
' info row, call a creation procedure on LogiXSP_internal and repeat the identical query to read
' the new GUID. Parent GUIDs come in as arguments, so a caller has to resolve the supplier before
' the coverage and level 1 before level 2 and the group. Any failure resizes the grid, shows a
' message box and writes an error row for RigaCorrente.
Imports System.Data.SqlClient
Imports LanleRix.ModuliComuni

Partial Public Class FormCaricamentoDatiTabellaLogEreditato350
    Inherits LanleRix.FormMDIChildGenerico

#Region "Metodi creazione e aggiornamento"
    ''' <summary>
    ''' Returns True with Copertura set when the coverage exists under this organization, supplier
    ''' and contract, or has just been created. It returns False after a failure that is already
    ''' shown and logged. The function name is the return variable, set to False first, so every
    ''' Exit Function on an error path returns False. Copertura is written only on success, so on
    ''' False it keeps whatever the caller passed in.
    ''' </summary>
    Public Function CreaAggiornaCopertura(ByVal RigaCorrente As Integer, ByVal Organizzazione As System.Guid, ByVal NomeOrganizzazione As String, ByVal FornitoreSupporto As System.Guid, ByVal Contratto As System.Guid, ByVal NomeContratto As String, ByRef Copertura As System.Guid, ByVal NomeCopertura As String) As Boolean
        ' La funzione restituisce True se in Copertura esiste il codice della copertura o se il codice viene creato senza errori, altrimenti restituisce 
        ' False e l'errore viene scritto nel file log
        CreaAggiornaCopertura = False

        ' Controlla se la copertura è vuota 
        If Trim$(NomeCopertura) = "" Then
            ' A blank or all-space name, for example "   " after Trim$, needs no database access.
            ' The coverage GUID becomes the contract GUID itself, not GUID_SISTEMA as in the other
            ' functions. Trim$ of Nothing gives "", so a Nothing name takes this branch too.
            Copertura = Contratto
            CreaAggiornaCopertura = True
            Exit Function
        End If

        'ESISTE GIA '

        'Apro connessione 
        Using Connessione As New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
        ' Errore stays True once any step fails. If Open fails, ExecuteReader is skipped, so
        ' the text shown is the Open message.
        Dim Errore As Boolean = False
        Dim DescrErrore As String
        Try
            Connessione.Open()
        Catch ex As Exception
            Errore = True
            DescrErrore = ex.Message
        End Try
        ' Trova il SIDCopertura a partire dall'SIDOrganizzazione, SIDFornitore, SIDContratto e DescrizioneCopertura
        Dim SQLQuery As String = "Select SIDCopertura"
        SQLQuery += " from ContrattiTipiCopertura"
        ' The three GUIDs are written into the SQL text as quoted strings in the default
        ' hyphenated ToString form. Only the description travels as a parameter. The same SQLQuery
        ' text is reused for the second lookup after creation.
        SQLQuery += " where SIDOrganizzazione = '" & Organizzazione.ToString() & "'"
        SQLQuery += "   and SIDFornitore = '" & FornitoreSupporto.ToString() & "'"
        SQLQuery += "   and SIDContratto = '" & Contratto.ToString() & "'"
        SQLQuery += "   and DescrizioneCopertura = @DescrizioneCopertura"
        Dim Comando As New SqlCommand(SQLQuery, Connessione)
        Comando.Parameters.AddWithValue("@DescrizioneCopertura", NomeCopertura)
        Dim Lettore As SqlDataReader
        Dim MsgErrore As String = ""
        If Errore = False Then
            Try
                Lettore = Comando.ExecuteReader
            Catch ex As Exception
                Errore = True
                DescrErrore = ex.Message
            End Try
        End If

        If Not Errore Then
            With Lettore
                ' Only the first row is read, so if duplicate descriptions exist under the same
                ' keys, the first GUID the server returns wins.
                If .HasRows Then
                    .Read()
                    Copertura = .GetGuid(0)
                    CreaAggiornaCopertura = True
                End If
                ' The reader is closed before anything else runs on this connection. The second
                ' lookup opens a new reader on the same connection, which SqlConnection does not
                ' allow while one is still open unless multiple active result sets are enabled.
                .Close()
            End With

            'NON ESISTE, CREA COPERTURA '
            If Not CreaAggiornaCopertura Then

                ' Stampa a video il nome della copertura creata
                MsgErrore = My.Resources.Creazione_copertura & " " & NomeOrganizzazione & "\" & NomeContratto & "\" & NomeCopertura & "."
                ' The info row is logged before the creation attempt. A failed creation therefore
                ' leaves both an info row and an error row for the same RigaCorrente.
                ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_INFO, MsgErrore)
                ' Crea una nuova copertura
                LogiXSP_internal.SPCoperturaCreaOModifica(NomeServer_internal, NomeDataBase_internal, False, Organizzazione, FornitoreSupporto, Contratto, GUID_NULLO, NomeCopertura, False)
                ' Controllo se la crazione è andata bene.
                If LogiXSP_internal.ErroreProcedura Then
                    ' LogiXSP_internal reports the procedure's outcome through its own
                    ' ErroreProcedura and DescrizioneErrore rather than by throwing. That state
                    ' has to be read right after this call, before any other procedure on it runs.
                    GrigliaDatiVB.AutoResizeColumns()
                    MsgBox(LogiXSP_internal.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    Application.DoEvents()
                    ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, LogiXSP_internal.DescrizioneErrore)
                    ' Return False here. The connection is still disposed by the enclosing Using.
                    Exit Function
                Else
                    ' GUID_NULLO was passed to the procedure, so the new GUID is not returned by
                    ' the call. It is found by running the same query again on the still-open
                    ' connection, with a fresh command and parameter.
                    Comando = New SqlCommand(SQLQuery, Connessione)
                    Comando.Parameters.AddWithValue("@DescrizioneCopertura", NomeCopertura)
                    Try
                        Lettore = Comando.ExecuteReader
                    Catch ex As Exception
                        Errore = True
                        DescrErrore = ex.Message
                    End Try

                    If Not Errore Then
                        With Lettore
                            If .HasRows Then
                                .Read()
                                Copertura = .GetGuid(0)
                                CreaAggiornaCopertura = True
                            Else
                                ' The procedure reported success but the row is still not found.
                                ' The message is shown and logged, but there is no Exit Function;
                                ' execution falls through and the function returns False because
                                ' the result was never set to True.
                                MsgErrore = My.Resources.Impossibile_proseguire & ". " & My.Resources.Errore_durante_la_lettura_della_tabella & " ContrattiTipiCopertura"
                                GrigliaDatiVB.AutoResizeColumns()
                                MsgBox(MsgErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                                Application.DoEvents()
                                ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, MsgErrore)
                            End If
                            .Close()
                        End With

                    Else
                        ' The reader for the second lookup could not be opened. The exception text
                        ' is shown and logged, and the function returns False.
                        MsgErrore = DescrErrore
                        GrigliaDatiVB.AutoResizeColumns()
                        MsgBox(MsgErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                        Application.DoEvents()
                        ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, MsgErrore)
                        Exit Function
                    End If
                End If

            End If
        Else
            ' Reached when Open or the first ExecuteReader failed. DescrErrore holds the message
            ' of whichever step failed first, because the query is skipped once Errore is True.
            MsgErrore = DescrErrore
            GrigliaDatiVB.AutoResizeColumns()
            MsgBox(MsgErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
            Application.DoEvents()
            ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, MsgErrore)
            Exit Function
        End If
        End Using

    End Function

    ''' <summary>
    ''' Resolves the supplier GUID for an organization from its description, creating the supplier
    ''' when none matches. The GUID is returned through SIDFornitore, with True on success and False
    ''' after an error has been shown and logged. Lookup, creation and re-read follow the same
    ''' sequence as CreaAggiornaCopertura.
    ''' </summary>
    Public Function CreaAggiornaFornitore(ByVal RigaCorrente As Integer, ByVal SIDOrganizzazione As System.Guid, ByVal DescrizioneOrganizzazione As String, ByRef SIDFornitore As System.Guid, ByVal DescrizioneFornitore As String) As Boolean

        ' La funzione restituisce True se in SIDFornitore esiste il codice del fornitore o se il codice viene creato senza errori, altrimenti restituisce 
        ' False e l'errore viene scritto nel file log
        CreaAggiornaFornitore = False

        ' Controlla se fornitore è vuota 
        If Trim$(DescrizioneFornitore) = "" Then
            ' An empty supplier description maps to GUID_SISTEMA and succeeds without a query. A
            ' later CreaAggiornaCopertura call would then receive GUID_SISTEMA as its supplier.
            SIDFornitore = GUID_SISTEMA
            CreaAggiornaFornitore = True
            Exit Function
        End If

        'ESISTE GIA '
        'Apro connessione
        Using Connessione As New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
        Dim Errore As Boolean = False
        Dim DescrErrore As String = ""
        Try
            Connessione.Open()
        Catch ex As Exception
            Errore = True
            DescrErrore = ex.Message
        End Try

        ' Trova il SIDFornitore a partire dall'SIDOrganizzazione e dalla descrizione del fornitore
        Dim SQLQuery As String = "Select SIDFornitore"
        SQLQuery += " from Fornitori"
        ' Suppliers are matched only by organization and exact description. Whether letter case or
        ' trailing spaces count in the comparison depends on the column collation, not on this
        ' code.
        SQLQuery += " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
        SQLQuery += "   and DescrizioneFornitore = @DescrizioneFornitore"
        Dim Comando As New SqlCommand(SQLQuery, Connessione)
        Comando.Parameters.AddWithValue("@DescrizioneFornitore", DescrizioneFornitore)
        Dim Lettore As SqlDataReader
        Dim MsgErrore As String = ""
        If Errore = False Then
            Try
                Lettore = Comando.ExecuteReader
            Catch ex As Exception
                Errore = True
                DescrErrore = ex.Message
            End Try
        End If

        If Not Errore Then
            With Lettore
                If .HasRows Then
                    .Read()
                    ' Both the first lookup and the re-read after creation read column 0 with
                    ' GetGuid, so SIDFornitore has to be a uniqueidentifier column.
                    SIDFornitore = .GetGuid(0)
                    CreaAggiornaFornitore = True
                End If
                .Close()
            End With

            'NON ESISTE, CREA FORNITORE '
            If Not CreaAggiornaFornitore Then
                ' Stampa a video il nome del fornitore creato
                MsgErrore = My.Resources.Creazione_fornitore & " " & DescrizioneOrganizzazione & "\" & DescrizioneFornitore & "."
                ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_INFO, MsgErrore)

                ' GUID_NULLO as the supplier key and the False flag are passed the same way as in
                ' the other creation calls. The three resource strings for the default contract,
                ' priority type and coverage type are handed to the procedure together with the
                ' new supplier.
                LogiXSP_internal.SPFornitoreCreaOModifica(NomeServer_internal, NomeDataBase_internal, False, SIDOrganizzazione, GUID_NULLO, DescrizioneFornitore, False, "", "", "", "", "", My.Resources.Contratto_predefinito, My.Resources.Tipo_di_priorità_predefinito, My.Resources.Tipo_di_copertura_predefinito)
                ' Controllo se la crazione è andata bene.
                If LogiXSP_internal.ErroreProcedura Then
                    GrigliaDatiVB.AutoResizeColumns()
                    MsgBox(LogiXSP_internal.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    Application.DoEvents()
                    ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, LogiXSP_internal.DescrizioneErrore)
                    Exit Function
                Else
                    Comando = New SqlCommand(SQLQuery, Connessione)
                    Comando.Parameters.AddWithValue("@DescrizioneFornitore", DescrizioneFornitore)
                    Try
                        Lettore = Comando.ExecuteReader
                    Catch ex As Exception
                        Errore = True
                        DescrErrore = ex.Message
                    End Try

                    If Not Errore Then
                        With Lettore
                            If .HasRows Then
                                .Read()
                                SIDFornitore = .GetGuid(0)
                                CreaAggiornaFornitore = True
                            Else
                                ' Same fall-through as in the coverage function: the message is
                                ' shown and logged, and the function returns False without an
                                ' explicit Exit Function.
                                MsgErrore = My.Resources.Impossibile_proseguire & ". " & My.Resources.Errore_durante_la_lettura_della_tabella & " Fornitori"
                                GrigliaDatiVB.AutoResizeColumns()
                                MsgBox(MsgErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                                Application.DoEvents()
                                ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, MsgErrore)
                            End If
                            .Close()
                        End With
                    Else
                        MsgErrore = DescrErrore
                        GrigliaDatiVB.AutoResizeColumns()
                        MsgBox(MsgErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                        Application.DoEvents()
                        ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, MsgErrore)
                        Exit Function
                    End If
                End If
            End If
        Else
            MsgErrore = DescrErrore
            GrigliaDatiVB.AutoResizeColumns()
            MsgBox(MsgErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
            Application.DoEvents()
            ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, MsgErrore)
            Exit Function
        End If
        End Using

    End Function

    ''' <summary>
    ''' Resolves the first-level support-group type for an organization by description, creating it
    ''' when absent, and returns its GUID through TipoGruppoSupporto1. The GUID it produces is the
    ''' parent key that the level-2 and group functions take, and GUID_SISTEMA from here switches
    ''' both of them off.
    ''' </summary>
    Public Function CreaAggiornaTipoGruppoSupporto1(ByVal RigaCorrente As Integer, ByVal Organizzazione As System.Guid, ByVal NomeOrganizzazione As String, ByRef TipoGruppoSupporto1 As System.Guid, ByVal DescrizioneTipoGruppoSupporto1 As String) As Boolean

        ' La funzione restituisce True se in TipoGruppoSupporto1 esiste il codice del TipoGruppoSupporto1 o se il codice viene creato senza errori, altrimenti restituisce 
        ' False e l'errore viene scritto nel file log
        CreaAggiornaTipoGruppoSupporto1 = False

        ' Controlla se il tipo di gruppo di supporto 1 è vuoto 
        If Trim$(DescrizioneTipoGruppoSupporto1) = "" Then
            ' An empty description gives GUID_SISTEMA. The two lower levels compare their
            ' TipoGruppoSupporto1 argument with this value and then skip their own lookup
            ' entirely.
            TipoGruppoSupporto1 = GUID_SISTEMA
            CreaAggiornaTipoGruppoSupporto1 = True
            Exit Function
        End If

        ' TipoGruppoSupporto 1 NON vuoto '


        'ESISTE GIA '
        'Apro connessione
        Using Connessione As New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
        Dim Errore As Boolean = False
        Dim DescrErrore As String = ""
        Try
            Connessione.Open()
        Catch ex As Exception
            Errore = True
            DescrErrore = ex.Message
        End Try

        ' Trova il SIDTipoGruppoSupporto1 a partire dall'SIDOrganizzazione e dalla descrizione del tipo di gruppo di supporto 1
        Dim SQLQuery As String = "Select SIDTipoGruppoSupporto1"
        SQLQuery += " from TipiGruppoSupporto1"
        ' Level-1 types are scoped only by organization, so the same description under two
        ' organizations gives two distinct GUIDs.
        SQLQuery += " where SIDOrganizzazione = '" & Organizzazione.ToString & "'"
        SQLQuery += "   and DescrizioneTipoGruppoSupporto1 = @DescrizioneTipoGruppoSupporto1"
        Dim Comando As New SqlCommand(SQLQuery, Connessione)
        Comando.Parameters.AddWithValue("@DescrizioneTipoGruppoSupporto1", DescrizioneTipoGruppoSupporto1)
        Dim Lettore As SqlDataReader
        Dim MsgErrore As String = ""
        If Errore = False Then
            Try
                Lettore = Comando.ExecuteReader
            Catch ex As Exception
                Errore = True
                DescrErrore = ex.Message
            End Try
        End If

        If Not Errore Then
            With Lettore
                If .HasRows Then
                    .Read()
                    TipoGruppoSupporto1 = .GetGuid(0)
                    CreaAggiornaTipoGruppoSupporto1 = True
                End If
                .Close()
            End With

            'NON ESISTE, CREA TIPO GRUPPO DI SUPPORTO 1'
            If Not CreaAggiornaTipoGruppoSupporto1 Then
                ' Stampa a video il nome del tipo di gruppo di supporto creato
                MsgErrore = My.Resources.Creazione_del_tipo_di_gruppo_di_supporto_di_primo_livello & " " & NomeOrganizzazione & "\" & DescrizioneTipoGruppoSupporto1 & "."
                ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_INFO, MsgErrore)

                ' Creation passes the organization, GUID_NULLO for the new key, the description,
                ' False and an empty string. The GUID assigned by the database is read back by the
                ' repeated query below.
                LogiXSP_internal.SPTipoGruppoSupporto1CreaOModifica(NomeServer_internal, NomeDataBase_internal, False, Organizzazione, GUID_NULLO, DescrizioneTipoGruppoSupporto1, False, "")
                ' Controllo se la crazione è andata bene.
                If LogiXSP_internal.ErroreProcedura Then
                    GrigliaDatiVB.AutoResizeColumns()
                    MsgBox(LogiXSP_internal.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    Application.DoEvents()
                    ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, LogiXSP_internal.DescrizioneErrore)
                    Exit Function
                Else
                    Comando = New SqlCommand(SQLQuery, Connessione)
                    Comando.Parameters.AddWithValue("@DescrizioneTipoGruppoSupporto1", DescrizioneTipoGruppoSupporto1)
                    Try
                        Lettore = Comando.ExecuteReader
                    Catch ex As Exception
                        Errore = True
                        DescrErrore = ex.Message
                    End Try

                    If Not Errore Then
                        With Lettore
                            If .HasRows Then
                                .Read()
                                TipoGruppoSupporto1 = .GetGuid(0)
                                CreaAggiornaTipoGruppoSupporto1 = True
                            Else
                                ' The table name in the message is fixed text joined to the
                                ' resource strings, so it has to be changed by hand if the query
                                ' moves to another table.
                                MsgErrore = My.Resources.Impossibile_proseguire & ". " & My.Resources.Errore_durante_la_lettura_della_tabella & " TipiGruppoSupporto1"
                                GrigliaDatiVB.AutoResizeColumns()
                                MsgBox(MsgErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                                Application.DoEvents()
                                ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, MsgErrore)
                            End If
                            .Close()
                        End With
                    Else
                        MsgErrore = DescrErrore
                        GrigliaDatiVB.AutoResizeColumns()
                        MsgBox(MsgErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                        Application.DoEvents()
                        ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, MsgErrore)
                        Exit Function
                    End If
                End If

            End If
        Else
            MsgErrore = DescrErrore
            GrigliaDatiVB.AutoResizeColumns()
            MsgBox(MsgErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
            Application.DoEvents()
            ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, MsgErrore)
            Exit Function
        End If
        End Using

    End Function

    ''' <summary>
    ''' Resolves the second-level type under a given level-1 type, creating it when absent, and
    ''' returns its GUID through TipoGruppoSupporto2. DescrizioneTipoGruppoSupporto1 is used only in
    ''' the info message, never in the query.
    ''' </summary>
    Public Function CreaAggiornaTipoGruppoSupporto2(ByVal RigaCorrente As Integer, ByVal Organizzazione As System.Guid, ByVal NomeOrganizzazione As String, ByVal TipoGruppoSupporto1 As System.Guid, ByVal DescrizioneTipoGruppoSupporto1 As String, ByRef TipoGruppoSupporto2 As System.Guid, ByVal DescrizioneTipoGruppoSupporto2 As String) As Boolean

        ' La funzione restituisce True se in TipoGruppoSupporto2 esiste il codice del TipoGruppoSupporto2 o se il codice viene creato senza errori, altrimenti restituisce 
        ' False e l'errore viene scritto nel file log
        CreaAggiornaTipoGruppoSupporto2 = False

        ' Se SIDTipoGruppoSupporto1 dice che non c'è gerarchia, il sottolivello non viene inserito
        If TipoGruppoSupporto1 = GUID_SISTEMA Then
            ' The skip depends on the parent GUID, not on this level's own description. A real
            ' level-1 GUID with an empty level-2 description still goes to the database and looks
            ' up, or creates, a level-2 type with an empty description.
            TipoGruppoSupporto2 = GUID_SISTEMA
            CreaAggiornaTipoGruppoSupporto2 = True
            Exit Function
        End If

        'ESISTE GIA '
        'Apro connessione
        Using Connessione As New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
        Dim Errore As Boolean = False
        Dim DescrErrore As String = ""
        Try
            Connessione.Open()
        Catch ex As Exception
            Errore = True
            DescrErrore = ex.Message
        End Try

        ' Trova il SIDTipoGruppoSupporto2 a partire dall'SIDOrganizzazione, dal SIDTipoGruppoSupporto1 e dalla 
        ' descrizione del tipo di gruppo di supporto 2
        Dim SQLQuery As String = "Select SIDTipoGruppoSupporto2"
        SQLQuery += " from TipiGruppoSupporto2"
        SQLQuery += " where SIDOrganizzazione = '" & Organizzazione.ToString & "'"
        ' The parent GUID is part of the key, so equal level-2 descriptions under different
        ' level-1 types are different records.
        SQLQuery += "   and SIDTipoGruppoSupporto1 = '" & TipoGruppoSupporto1.ToString & "'"
        SQLQuery += "   and DescrizioneTipoGruppoSupporto2 = @DescrizioneTipoGruppoSupporto2"
        Dim Comando As New SqlCommand(SQLQuery, Connessione)
        ' If() turns a Nothing description into "" for the parameter, so the query compares
        ' against an empty string instead of sending a parameter that has no value. The creation
        ' call below still receives the description unchanged.
        Comando.Parameters.AddWithValue("@DescrizioneTipoGruppoSupporto2", If(DescrizioneTipoGruppoSupporto2, ""))
        Dim Lettore As SqlDataReader
        Dim MsgErrore As String = ""
        If Errore = False Then
            Try
                Lettore = Comando.ExecuteReader
            Catch ex As Exception
                Errore = True
                DescrErrore = ex.Message
            End Try
        End If

        If Not Errore Then
            With Lettore
                If .HasRows Then
                    .Read()
                    TipoGruppoSupporto2 = .GetGuid(0)
                    CreaAggiornaTipoGruppoSupporto2 = True
                End If
                .Close()
            End With

            'NON ESISTE, CREA TIPO GRUPPO DI SUPPORTO 2 '
            If Not CreaAggiornaTipoGruppoSupporto2 Then
                ' Stampa a video il nome del tipo di gruppo di supporto creato
                MsgErrore = My.Resources.Creazione_del_tipo_di_gruppo_di_supporto_di_secondo_livello & " " & NomeOrganizzazione & "\" & DescrizioneTipoGruppoSupporto1 & "\" & DescrizioneTipoGruppoSupporto2 & "."
                ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_INFO, MsgErrore)

                ' The level-1 GUID is passed next to GUID_NULLO, so the new type is created under
                ' that parent. This is the same parent the repeated query filters on.
                LogiXSP_internal.SPTipoGruppoSupporto2CreaOModifica(NomeServer_internal, NomeDataBase_internal, False, Organizzazione, TipoGruppoSupporto1, GUID_NULLO, DescrizioneTipoGruppoSupporto2, False, "")
                ' Controllo se la crazione è andata bene.
                If LogiXSP_internal.ErroreProcedura Then
                    GrigliaDatiVB.AutoResizeColumns()
                    MsgBox(LogiXSP_internal.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    Application.DoEvents()
                    ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, LogiXSP_internal.DescrizioneErrore)
                    Exit Function
                Else
                    Comando = New SqlCommand(SQLQuery, Connessione)
                    Comando.Parameters.AddWithValue("@DescrizioneTipoGruppoSupporto2", If(DescrizioneTipoGruppoSupporto2, ""))
                    Try
                        Lettore = Comando.ExecuteReader
                    Catch ex As Exception
                        Errore = True
                        DescrErrore = ex.Message
                    End Try

                    If Not Errore Then
                        With Lettore
                            If .HasRows Then
                                .Read()
                                TipoGruppoSupporto2 = .GetGuid(0)
                                CreaAggiornaTipoGruppoSupporto2 = True
                            Else
                                ' A missing row after a reported success ends in False with the
                                ' message shown and logged, as in the other functions.
                                MsgErrore = My.Resources.Impossibile_proseguire & ". " & My.Resources.Errore_durante_la_lettura_della_tabella & " TipiGruppoSupporto2"
                                GrigliaDatiVB.AutoResizeColumns()
                                MsgBox(MsgErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                                Application.DoEvents()
                                ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, MsgErrore)
                            End If
                            .Close()
                        End With
                    Else
                        MsgErrore = DescrErrore
                        GrigliaDatiVB.AutoResizeColumns()
                        MsgBox(MsgErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                        Application.DoEvents()
                        ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, MsgErrore)
                        Exit Function
                    End If
                End If
            End If
        Else
            MsgErrore = DescrErrore
            GrigliaDatiVB.AutoResizeColumns()
            MsgBox(MsgErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
            Application.DoEvents()
            ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, MsgErrore)
            Exit Function
        End If
        End Using

    End Function

    ''' <summary>
    ''' Resolves a support group under a given pair of level-1 and level-2 types, creating it when
    ''' absent, and returns its GUID through GruppoSupporto. The group is keyed by organization,
    ''' both type GUIDs and its description. It therefore depends on both type functions having
    ''' already produced their GUIDs.
    ''' </summary>
    Public Function CreaAggiornaGruppoSupporto(ByVal RigaCorrente As Integer, ByVal Organizzazione As System.Guid, ByVal NomeOrganizzazione As String, ByVal TipoGruppoSupporto1 As System.Guid, ByVal DescrizioneTipoGruppoSupporto1 As String, ByVal TipoGruppoSupporto2 As System.Guid, ByVal DescrizioneTipoGruppoSupporto2 As String, ByRef GruppoSupporto As System.Guid, ByVal DescrizioneGruppoSupporto As String) As Boolean
        ' La funzione restituisce True se in GruppoSupporto esiste il codice del GruppoSupporto o se il codice viene creato senza errori, altrimenti restituisce 
        ' False e l'errore viene scritto nel file log
        CreaAggiornaGruppoSupporto = False

        ' Se SIDTipoGruppoSupporto1 dice che non c'è gerarchia, il sottolivello non viene inserito
        If TipoGruppoSupporto1 = GUID_SISTEMA Then
            ' Only the level-1 GUID is checked. When it is GUID_SISTEMA, the whole group hierarchy
            ' is absent and the group is GUID_SISTEMA too, whatever TipoGruppoSupporto2 holds.
            GruppoSupporto = GUID_SISTEMA
            CreaAggiornaGruppoSupporto = True
            Exit Function
        End If

        'ESISTE GIA '
        'Apro connessione
        Using Connessione As New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
        Dim Errore As Boolean = False
        Dim DescrErrore As String = ""
        Try
            Connessione.Open()
        Catch ex As Exception
            Errore = True
            DescrErrore = ex.Message
        End Try

        ' Trova il SIDGruppoSupporto a partire dall'SIDOrganizzazione, dall'SIDTipoGruppoSupporto1, dall'SIDTipoGruppoSupporto2 e dalla
        ' descrizione del gruppo di supporto
        Dim SQLQuery As String = "Select SIDGruppoSupporto"
        SQLQuery += " from GruppiSupporto"
        SQLQuery += " where SIDOrganizzazione = '" & Organizzazione.ToString & "'"
        SQLQuery += "   and SIDTipoGruppoSupporto1 = '" & TipoGruppoSupporto1.ToString & "'"
        ' The level-2 GUID is compared literally. A GUID_SISTEMA level 2 under a real level 1
        ' would never reach here from CreaAggiornaTipoGruppoSupporto2, because that function only
        ' returns GUID_SISTEMA when level 1 is GUID_SISTEMA.
        SQLQuery += "   and SIDTipoGruppoSupporto2 = '" & TipoGruppoSupporto2.ToString & "'"
        SQLQuery += "   and DescrizioneGruppoSupporto = @DescrizioneGruppoSupporto"
        Dim Comando As New SqlCommand(SQLQuery, Connessione)
        ' As with level 2, a Nothing group description is sent to the query as "".
        Comando.Parameters.AddWithValue("@DescrizioneGruppoSupporto", If(DescrizioneGruppoSupporto, ""))
        Dim Lettore As SqlDataReader
        Dim MsgErrore As String = ""
        If Errore = False Then
            Try
                Lettore = Comando.ExecuteReader
            Catch ex As Exception
                Errore = True
                DescrErrore = ex.Message
            End Try
        End If

        If Not Errore Then
            With Lettore
                If .HasRows Then
                    .Read()
                    GruppoSupporto = .GetGuid(0)
                    CreaAggiornaGruppoSupporto = True
                End If
                .Close()
            End With

            'NON ESISTE, CREA GRUPPO DI SUPPORTO '
            If Not CreaAggiornaGruppoSupporto Then
                ' Stampa a video il nome del gruppo di supporto creato
                MsgErrore = My.Resources.Creazione_del_gruppo_di_supporto & " " & NomeOrganizzazione & "\" & DescrizioneTipoGruppoSupporto1 & "\" & DescrizioneTipoGruppoSupporto2 & "\" & DescrizioneGruppoSupporto & "."
                ' With organization "Org", types "A" and "B" and group "C", the logged line reads
                ' "<resource text> Org\A\B\C.".
                ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_INFO, MsgErrore)

                ' Both parent type GUIDs are passed before GUID_NULLO, matching the two GUID
                ' filters of the query that re-reads the new row. The trailing False and the three
                ' empty strings are passed as fixed values.
                LogiXSP_internal.SPGruppoSupportoCreaOModifica(NomeServer_internal, NomeDataBase_internal, False, Organizzazione, TipoGruppoSupporto1, TipoGruppoSupporto2, GUID_NULLO, DescrizioneGruppoSupporto, False, "", "", "")
                ' Controllo se la crazione è andata bene.
                If LogiXSP_internal.ErroreProcedura Then
                    GrigliaDatiVB.AutoResizeColumns()
                    MsgBox(LogiXSP_internal.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    Application.DoEvents()
                    ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, LogiXSP_internal.DescrizioneErrore)
                    Exit Function
                Else
                    Comando = New SqlCommand(SQLQuery, Connessione)
                    Comando.Parameters.AddWithValue("@DescrizioneGruppoSupporto", If(DescrizioneGruppoSupporto, ""))
                    Try
                        Lettore = Comando.ExecuteReader
                    Catch ex As Exception
                        Errore = True
                        DescrErrore = ex.Message
                    End Try

                    If Not Errore Then
                        With Lettore
                            If .HasRows Then
                                .Read()
                                GruppoSupporto = .GetGuid(0)
                                CreaAggiornaGruppoSupporto = True
                            Else
                                ' After this message the function ends without Exit Function and
                                ' returns False.
                                MsgErrore = My.Resources.Impossibile_proseguire & ". " & My.Resources.Errore_durante_la_lettura_della_tabella & " GruppiSupporto"
                                GrigliaDatiVB.AutoResizeColumns()
                                MsgBox(MsgErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                                Application.DoEvents()
                                ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, MsgErrore)
                            End If
                            .Close()
                        End With
                    Else
                        MsgErrore = DescrErrore
                        GrigliaDatiVB.AutoResizeColumns()
                        MsgBox(MsgErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                        Application.DoEvents()
                        ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, MsgErrore)
                        Exit Function
                    End If
                End If
            End If
        Else
            ' The error path for a failure to open the connection or to run the first query. It
            ' shows and logs the captured exception text, and the function returns False.
            MsgErrore = DescrErrore
            GrigliaDatiVB.AutoResizeColumns()
            MsgBox(MsgErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
            Application.DoEvents()
            ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, MsgErrore)
            Exit Function
        End If
        End Using

    End Function

#End Region

End Class
