' Bundles the online-help launchers with a set of database lookups used across the program. Each
' lookup opens its own SqlConnection from StringaConnessione, runs one parameterized query, reads
' at most the first row, and closes the reader and connection before returning. Position readers
' return True or False and pass results and error text back through ByRef arguments. Authorization
' checks turn every failure into False, and description readers return the text found, a resource
' message or an exception message in the same String. Two string helpers rewrite escape pairs and
' line breaks character by character, and no fields are shared between the methods in this file.
Option Explicit On

Imports LanleRix.StoredProcedures

Partial Public Class ModuliComuni

    ''' <summary>
    ''' Mostra l'indice della guida online.
    ''' </summary>
    ''' <param name="parent">Controllo Winforms da cui parte la visualizzazione (deve possedere una
    ''' property Handle che espone un IntPtr - utilizzabile Pannello, Button, Form...).</param>
    ''' <param name="URL">URL del file (CHM, HTML...) NON posso visualizzare HELP quando l'AP è lanciato
    ''' con privilegi di amministratore</param>
    Public Sub ShowHelpTableOfContents(ByVal parent As System.Windows.Forms.Control, ByVal URL As String)
        ' IsAdministrator is evaluated on every call. In an elevated process only the warning box
        ' appears and no help window opens; otherwise the viewer opens on the contents page of the
        ' given file or URL.
        If IsAdministrator() Then
            MsgBox(My.Resources.Non_è_possibile_visualizzare_la_guida_quando_l_applicazione_è_eseguita_con_privilegi_amministrativi, MsgBoxStyle.Exclamation, My.Resources.Attenzione)
        Else
            ' visualizzo la video della guida online
            System.Windows.Forms.Help.ShowHelp(parent, URL, System.Windows.Forms.HelpNavigator.TableOfContents)
        End If
    End Sub

    ''' <summary>
    ''' Mostra la ricerca della guida online.
    ''' </summary>
    ''' <param name="parent">Controllo Winforms da cui parte la visualizzazione (deve possedere una
    ''' property Handle che espone un IntPtr - utilizzabile Pannello, Button, Form...).</param>
    ''' <param name="URL">URL del file (CHM, HTML...) NON posso visualizzare HELP quando l'AP è lanciato
    ''' con privilegi di amministratore</param>
    Public Sub ShowHelpSearch(ByVal parent As System.Windows.Forms.Control, ByVal URL As String)
        ' Uses the same elevation guard as ShowHelpTableOfContents; the only difference is
        ' HelpNavigator.Find, which opens the viewer on its search page.
        If IsAdministrator() Then
            MsgBox(My.Resources.Non_è_possibile_visualizzare_la_guida_quando_l_applicazione_è_eseguita_con_privilegi_amministrativi, MsgBoxStyle.Exclamation, My.Resources.Attenzione)
        Else
            ' visualizzo la video della guida online
            System.Windows.Forms.Help.ShowHelp(parent, URL, System.Windows.Forms.HelpNavigator.Find)
        End If
    End Sub

    ''' <summary>
    ''' Mostra l'indice della guida online.
    ''' </summary>
    ''' <param name="parent">Controllo Winforms da cui parte la visualizzazione (deve possedere una
    ''' property Handle che espone un IntPtr - utilizzabile Pannello, Button, Form...).</param>
    ''' <param name="URL">URL del file (CHM, HTML...) NON posso visualizzare HELP quando l'AP è lanciato
    ''' con privilegi di amministratore</param>
    Public Sub ShowHelpIndex(ByVal parent As System.Windows.Forms.Control, ByVal URL As String)
        ' Although the summary matches the table-of-contents method, this variant passes
        ' HelpNavigator.Index, so the viewer opens on the keyword index instead.
        If IsAdministrator() Then
            MsgBox(My.Resources.Non_è_possibile_visualizzare_la_guida_quando_l_applicazione_è_eseguita_con_privilegi_amministrativi, MsgBoxStyle.Exclamation, My.Resources.Attenzione)
        Else
            ' visualizzo la video della guida online
            System.Windows.Forms.Help.ShowHelp(parent, URL, System.Windows.Forms.HelpNavigator.Index)
        End If
    End Sub

    ''' <summary>
    ''' Finds where a hardware object sits by joining it to its workstation row: SIDPostazione comes
    ''' from Hardware, and the area, site, building, floor and room SIDs come from Postazioni.
    ''' Returns True only when the connection opens, the query runs and a row is found. The ByRef
    ''' outputs are written only in that case, so on False they keep whatever the caller passed in,
    ''' and StringaErrore holds the reason.
    ''' </summary>
    Public Function LeggiPosizioneOggettoHardware(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Short, ByVal SIDOrganizzazione As System.Guid, ByVal SIDHardware As System.Guid, ByRef SIDArea As System.Guid, ByRef SIDSito As System.Guid, ByRef SIDBuilding As System.Guid, ByRef SIDPiano As System.Guid, ByRef SIDRoom As System.Guid, ByRef SIDPostazione As System.Guid, ByRef StringaErrore As String) As Boolean
        ' restituisce False se si è verificato un errore

        Dim CnAPDB As SqlClient.SqlConnection
        Dim CmdSql As SqlClient.SqlCommand
        Dim rec As SqlClient.SqlDataReader
        Dim StringaSQL As String = ""
        ' Errore starts False by default. Each stage that can fail sets it, and every later stage
        ' is guarded by it, so the first failure skips all remaining work.
        Dim Errore As Boolean

        ' apro la connessione al database
        CnAPDB = New SqlClient.SqlConnection(StringaConnessione(NomeServer, NomeDatabase))
        ' If Open throws, the exception text becomes StringaErrore and the whole query block below
        ' is skipped, including the Close call.
        Try
            CnAPDB.Open()
        Catch ex As Exception
            Errore = True
            StringaErrore = ex.Message
        End Try

        If Not Errore Then
            ' compongo la query
            StringaSQL = "Select Postazioni.SIDArea, Postazioni.SIDSito, Postazioni.SIDBuilding, Postazioni.SIDPiano, Postazioni.SIDRoom, Hardware.SIDPostazione"
            StringaSQL = StringaSQL & " from Hardware"
            StringaSQL = StringaSQL & " inner join Postazioni"
            StringaSQL = StringaSQL & "   on Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
            StringaSQL = StringaSQL & "   and Hardware.SIDPostazione = Postazioni.SIDPostazione"
            StringaSQL = StringaSQL & " where Hardware.SIDOrganizzazione = @SIDOrganizzazione"
            StringaSQL = StringaSQL & "   and Hardware.SIDHardware = @SIDHardware"
            ' creo il comando SQL
            CmdSql = New SqlClient.SqlCommand(StringaSQL, CnAPDB)
            ' Values travel as parameters, so the Guid arguments never become part of the SQL text
            ' itself.
            CmdSql.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
            CmdSql.Parameters.AddWithValue("@SIDHardware", SIDHardware)
            ' leggo
            Try
                ' An execution failure is recorded like an open failure. The connection is already
                ' open at this point, so control still reaches CnAPDB.Close below.
                rec = CmdSql.ExecuteReader()
            Catch ex As Exception
                Errore = True
                StringaErrore = ex.Message
            End Try

            ' rec holds a reader only when ExecuteReader succeeded, and this guard keeps the With
            ' block from touching it otherwise.
            If Not Errore Then
                With rec
                    ' leggo il recordset
                    If .HasRows Then
                        ' collezione trovata
                        .Read()
                        ' Ordinals 0 to 5 follow the SELECT list order, so reordering the query
                        ' columns requires changing these indexes too. If several rows match, only
                        ' the first one is read.
                        SIDArea = .GetGuid(0)
                        SIDSito = .GetGuid(1)
                        SIDBuilding = .GetGuid(2)
                        SIDPiano = .GetGuid(3)
                        SIDRoom = .GetGuid(4)
                        SIDPostazione = .GetGuid(5)
                    Else ' .IsClosed o .RecordCount = 0 (EOF=True, BOF=True)
                        ' A missing row is treated as an error with the localized not-found
                        ' message, and the ByRef location outputs stay untouched.
                        Errore = True
                        StringaErrore = My.Resources.Impossibile_trovare_la_posizione_dell_oggetto
                    End If
                    ' chiudo il recordset
                    .Close()
                End With
            End If
            ' chiudo la connessione al database
            CnAPDB.Close()
        End If

        ' Success is simply the negation of the accumulated error flag.
        LeggiPosizioneOggettoHardware = Not Errore

    End Function

    ''' <summary>
    ''' Follows the same flow as LeggiPosizioneOggettoHardware but starts from a workstation SID, so
    ''' Postazioni is read directly with no join and no workstation output. True means a row was
    ''' found and all five location SIDs were written; False leaves them unchanged and fills
    ''' StringaErrore.
    ''' </summary>
    Public Function LeggiPosizionePostazione(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Short, ByVal SIDOrganizzazione As System.Guid, ByVal SIDPostazione As System.Guid, ByRef SIDArea As System.Guid, ByRef SIDSito As System.Guid, ByRef SIDBuilding As System.Guid, ByRef SIDPiano As System.Guid, ByRef SIDRoom As System.Guid, ByRef StringaErrore As String) As Boolean
        ' restituisce False se si è verificato un errore

        Dim CnAPDB As SqlClient.SqlConnection
        Dim CmdSql As SqlClient.SqlCommand
        Dim rec As SqlClient.SqlDataReader
        Dim StringaSQL As String = ""
        Dim Errore As Boolean

        ' apro la connessione al database
        CnAPDB = New SqlClient.SqlConnection(StringaConnessione(NomeServer, NomeDatabase))
        Try
            CnAPDB.Open()
        Catch ex As Exception
            Errore = True
            StringaErrore = ex.Message
        End Try

        If Not Errore Then
            ' compongo la query
            StringaSQL = "Select SIDArea, SIDSito, SIDBuilding, SIDPiano, SIDRoom"
            StringaSQL = StringaSQL & " from Postazioni"
            StringaSQL = StringaSQL & " where SIDOrganizzazione = @SIDOrganizzazione"
            StringaSQL = StringaSQL & "   and SIDPostazione = @SIDPostazione"
            ' creo il comando SQL
            CmdSql = New SqlClient.SqlCommand(StringaSQL, CnAPDB)
            CmdSql.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
            CmdSql.Parameters.AddWithValue("@SIDPostazione", SIDPostazione)
            ' leggo
            Try
                rec = CmdSql.ExecuteReader()
            Catch ex As Exception
                Errore = True
                StringaErrore = ex.Message
            End Try

            If Not Errore Then
                With rec
                    ' leggo il recordset
                    If .HasRows Then
                        ' collezione trovata
                        .Read()
                        ' Indexes 0 to 4 map to SIDArea, SIDSito, SIDBuilding, SIDPiano and
                        ' SIDRoom in SELECT order.
                        SIDArea = .GetGuid(0)
                        SIDSito = .GetGuid(1)
                        SIDBuilding = .GetGuid(2)
                        SIDPiano = .GetGuid(3)
                        SIDRoom = .GetGuid(4)
                    Else ' .IsClosed o .RecordCount = 0 (EOF=True, BOF=True)
                        ' Uses the same not-found resource as the hardware lookup, so callers
                        ' cannot tell the two failures apart by their text.
                        Errore = True
                        StringaErrore = My.Resources.Impossibile_trovare_la_posizione_dell_oggetto
                    End If
                    ' chiudo il recordset
                    .Close()
                End With
            End If
            ' chiudo la connessione al database
            CnAPDB.Close()
        End If

        LeggiPosizionePostazione = Not Errore

    End Function

    ''' <summary>
    ''' Dato il sid di un servizio enterprise restituisce il sid del gruppo di servizi a cui appartiene.
    ''' </summary>
    ''' <param name="NomeServer">Server sql su cui risiede il database che contiene i dati relativi
    ''' ai servizi enterprise</param>
    ''' <param name="NomeDatabase">Database contenente i dati relativi ai servizi enterprise</param>
    ''' <param name="ConnectionTimeOut">Tempo di attesa della connessione al database</param>
    ''' <param name="SIDOrganizzazione">Sid dell'organizzazione del servizio enterprise</param>
    ''' <param name="SIDServizioEnterprise">Sid del servizio enterprise</param>
    ''' <param name="SIDGruppoDiServizi">Sid del gruppo di servizi</param>
    ''' <param name="StringaErrore">Variabile contentente, ritornata, il messaggio di errore in
    ''' caso di problemi</param>
    ''' <returns>false se si è verificato un errore</returns>
    Public Function LeggiPosizioneServizioEnterprise(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Short, ByVal SIDOrganizzazione As System.Guid, ByVal SIDServizioEnterprise As System.Guid, ByRef SIDGruppoDiServizi As System.Guid, ByRef StringaErrore As String) As Boolean
        ' restituisce False se si è verificato un errore

        Dim CnDB As SqlClient.SqlConnection
        Dim CmdSql As SqlClient.SqlCommand
        Dim rec As SqlClient.SqlDataReader
        Dim StringaSQL As String = ""
        Dim Errore As Boolean

        ' apro la connessione al database
        CnDB = New SqlClient.SqlConnection(StringaConnessione(NomeServer, NomeDatabase))
        Try
            CnDB.Open()
        Catch ex As Exception
            Errore = True
            StringaErrore = ex.Message
        End Try

        If Not Errore Then
            ' compongo la query
            StringaSQL = "Select SIDGruppoDiServizi"
            StringaSQL = StringaSQL & " from SEGruppiDiServiziServiziEnterprise"
            StringaSQL = StringaSQL & " where SIDOrganizzazione = @SIDOrganizzazione"
            StringaSQL = StringaSQL & "   and SIDServizioEnterprise = @SIDServizioEnterprise"
            ' creo il comando SQL
            CmdSql = New SqlClient.SqlCommand(StringaSQL, CnDB)
            CmdSql.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
            CmdSql.Parameters.AddWithValue("@SIDServizioEnterprise", SIDServizioEnterprise)
            ' leggo
            Try
                rec = CmdSql.ExecuteReader()
            Catch ex As Exception
                Errore = True
                StringaErrore = ex.Message
            End Try

            If Not Errore Then
                With rec
                    ' leggo il recordset
                    If .HasRows Then
                        ' collezione trovata
                        .Read()
                        ' The query has a single column, so ordinal 0 is SIDGruppoDiServizi.
                        SIDGruppoDiServizi = .GetGuid(0)
                    Else ' .IsClosed o .RecordCount = 0 (EOF=True, BOF=True)
                        Errore = True
                        ' The not-found text is the ELIMINATO resource, a space, then the service
                        ' SID in braces, so the caller can show which service is missing.
                        StringaErrore = My.Resources.ELIMINATO & " {" & SIDServizioEnterprise.ToString & "}"
                    End If
                    ' chiudo il recordset
                    .Close()
                End With
            End If
            ' chiudo la connessione al database
            CnDB.Close()
        End If

        LeggiPosizioneServizioEnterprise = Not Errore

    End Function

    ''' <summary>
    ''' Finds the supplier of a contract within an organization. It uses the same open, query,
    ''' read-first-row and close sequence, and the same True/False plus ByRef error contract, as the
    ''' other LeggiPosizione methods.
    ''' </summary>
    Public Function LeggiPosizioneContratto(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Short, ByVal SIDOrganizzazione As System.Guid, ByVal SIDContratto As System.Guid, ByRef SIDFornitore As System.Guid, ByRef StringaErrore As String) As Boolean
        ' restituisce False se si è verificato un errore

        Dim CnDB As SqlClient.SqlConnection
        Dim CmdSql As SqlClient.SqlCommand
        Dim rec As SqlClient.SqlDataReader
        Dim StringaSQL As String = ""
        Dim Errore As Boolean

        ' apro la connessione al database
        CnDB = New SqlClient.SqlConnection(StringaConnessione(NomeServer, NomeDatabase))
        Try
            CnDB.Open()
        Catch ex As Exception
            Errore = True
            StringaErrore = ex.Message
        End Try

        If Not Errore Then
            ' compongo la query
            StringaSQL = "Select SIDFornitore"
            StringaSQL = StringaSQL & " from Contratti"
            StringaSQL = StringaSQL & " where SIDOrganizzazione = @SIDOrganizzazione"
            StringaSQL = StringaSQL & "   and SIDContratto = @SIDContratto"
            ' creo il comando SQL
            CmdSql = New SqlClient.SqlCommand(StringaSQL, CnDB)
            CmdSql.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
            CmdSql.Parameters.AddWithValue("@SIDContratto", SIDContratto)
            ' leggo
            Try
                rec = CmdSql.ExecuteReader()
            Catch ex As Exception
                Errore = True
                StringaErrore = ex.Message
            End Try

            If Not Errore Then
                With rec
                    ' leggo il recordset
                    If .HasRows Then
                        ' collezione trovata
                        .Read()
                        SIDFornitore = .GetGuid(0)
                    Else ' .IsClosed o .RecordCount = 0 (EOF=True, BOF=True)
                        Errore = True
                        ' The not-found text follows the enterprise-service pattern: resource
                        ' text, a space, then the contract SID in braces.
                        StringaErrore = My.Resources.ELIMINATO & " {" & SIDContratto.ToString & "}"
                    End If
                    ' chiudo il recordset
                    .Close()
                End With
            End If
            ' chiudo la connessione al database
            CnDB.Close()
        End If

        LeggiPosizioneContratto = Not Errore

    End Function

    ''' <summary>
    ''' Asks the database function FNTipoProblemaServizioEnterpriseAutorizzato whether the service
    ''' is allowed for the three-level problem type. Only a value read from the result can give
    ''' True; a failed open, a failed query or an empty result all return False. The error text is
    ''' kept in a local variable and not passed back, so callers cannot tell "not authorized" from
    ''' "could not check".
    ''' </summary>
    Public Function ServizioEnterpriseAutorizzatoPerTipoProblema(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Short, ByVal SIDOrganizzazione As System.Guid, ByVal SIDTipoProblema1 As System.Guid, ByVal SIDTipoProblema2 As System.Guid, ByVal SIDTipoProblema3 As System.Guid, ByVal SIDServizioEnterprise As System.Guid) As Boolean
        ' restituisce True se il servizio enterprise è autorizzato per il problema

        Dim Autorizzato As Boolean = False
        Dim CnAPDB As SqlClient.SqlConnection
        Dim CmdSql As SqlClient.SqlCommand
        Dim rec As SqlClient.SqlDataReader = Nothing
        Dim StringaSQL As String = ""
        Dim Errore As Boolean = False
        Dim StringaErrore As String

        ' apro la connessione al database
        CnAPDB = New SqlClient.SqlConnection(StringaConnessione(NomeServer, NomeDatabase))
        Try
            CnAPDB.Open()
        Catch ex As Exception
            Errore = True
            StringaErrore = ex.Message
        End Try

        If Not Errore Then
            ' compongo la query
            StringaSQL = "select dbo.FNTipoProblemaServizioEnterpriseAutorizzato(@SIDOrganizzazione,"
            StringaSQL = StringaSQL & "@SIDTipoProblema1,"
            StringaSQL = StringaSQL & "@SIDTipoProblema2,"
            StringaSQL = StringaSQL & "@SIDTipoProblema3,"
            StringaSQL = StringaSQL & "@SIDServizioEnterprise)"

            ' creo il comando SQL
            CmdSql = New SqlClient.SqlCommand(StringaSQL, CnAPDB)
            CmdSql.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
            CmdSql.Parameters.AddWithValue("@SIDTipoProblema1", SIDTipoProblema1)
            CmdSql.Parameters.AddWithValue("@SIDTipoProblema2", SIDTipoProblema2)
            CmdSql.Parameters.AddWithValue("@SIDTipoProblema3", SIDTipoProblema3)
            CmdSql.Parameters.AddWithValue("@SIDServizioEnterprise", SIDServizioEnterprise)

            ' leggo
            Try
                ' A failed execution leaves rec as Nothing, and the Errore guard below keeps it
                ' from being used.
                rec = CmdSql.ExecuteReader()
            Catch ex As Exception
                Errore = True
                StringaErrore = ex.Message
            End Try

            If Not Errore Then
                With rec
                    ' controllo se ho ottenuto il risultato
                    If .HasRows Then
                        ' leggo il risultato
                        .Read()
                        ' Autorizzato keeps its initial False unless this read succeeds.
                        Autorizzato = .GetBoolean(0)
                    End If
                    ' chiudo il recordset
                    .Close()
                End With
            End If

            ' chiudo la connessione al database
            CnAPDB.Close()
        End If

        ServizioEnterpriseAutorizzatoPerTipoProblema = Autorizzato

    End Function

    ''' <summary>
    ''' Performs the same check as ServizioEnterpriseAutorizzatoPerTipoProblema but for a
    ''' workstation, through FNTipoProblemaPostazioneAutorizzata. Every failure path again yields
    ''' False and discards the error message.
    ''' </summary>
    Public Function PostazioneAutorizzataPerTipoProblema(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Short, ByVal SIDOrganizzazione As System.Guid, ByVal SIDTipoProblema1 As System.Guid, ByVal SIDTipoProblema2 As System.Guid, ByVal SIDTipoProblema3 As System.Guid, ByVal SIDPostazione As System.Guid) As Boolean
        ' restituisce True se la postazione è autorizzata per il problema

        Dim Autorizzato As Boolean = False
        Dim CnAPDB As SqlClient.SqlConnection
        Dim CmdSql As SqlClient.SqlCommand
        Dim rec As SqlClient.SqlDataReader = Nothing
        Dim StringaSQL As String = ""
        Dim Errore As Boolean = False
        Dim StringaErrore As String

        ' apro la connessione al database
        CnAPDB = New SqlClient.SqlConnection(StringaConnessione(NomeServer, NomeDatabase))
        Try
            CnAPDB.Open()
        Catch ex As Exception
            Errore = True
            StringaErrore = ex.Message
        End Try

        If Not Errore Then
            ' compongo la query
            StringaSQL = "select dbo.FNTipoProblemaPostazioneAutorizzata(@SIDOrganizzazione,"
            StringaSQL = StringaSQL & "@SIDTipoProblema1,"
            StringaSQL = StringaSQL & "@SIDTipoProblema2,"
            StringaSQL = StringaSQL & "@SIDTipoProblema3,"
            StringaSQL = StringaSQL & "@SIDPostazione)"

            ' creo il comando SQL
            CmdSql = New SqlClient.SqlCommand(StringaSQL, CnAPDB)
            CmdSql.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
            CmdSql.Parameters.AddWithValue("@SIDTipoProblema1", SIDTipoProblema1)
            CmdSql.Parameters.AddWithValue("@SIDTipoProblema2", SIDTipoProblema2)
            CmdSql.Parameters.AddWithValue("@SIDTipoProblema3", SIDTipoProblema3)
            CmdSql.Parameters.AddWithValue("@SIDPostazione", SIDPostazione)

            ' leggo
            Try
                rec = CmdSql.ExecuteReader()
            Catch ex As Exception
                Errore = True
                StringaErrore = ex.Message
            End Try

            If Not Errore Then
                With rec
                    ' controllo se ho ottenuto il risultato
                    If .HasRows Then
                        ' leggo il risultato
                        .Read()
                        ' Reached only when the function returned a row; otherwise the result
                        ' stays False.
                        Autorizzato = .GetBoolean(0)
                    End If
                    ' chiudo il recordset
                    .Close()
                End With
            End If

            ' chiudo la connessione al database
            CnAPDB.Close()
        End If

        PostazioneAutorizzataPerTipoProblema = Autorizzato

    End Function

    ''' <summary>
    ''' Hardware counterpart of the two authorization checks above. It delegates the decision to
    ''' FNTipoProblemaOggettoHardwareAutorizzato with the same three problem-type levels and the
    ''' same False-on-any-failure rule.
    ''' </summary>
    Public Function OggettoHardwareAutorizzatoPerTipoProblema(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Short, ByVal SIDOrganizzazione As System.Guid, ByVal SIDTipoProblema1 As System.Guid, ByVal SIDTipoProblema2 As System.Guid, ByVal SIDTipoProblema3 As System.Guid, ByVal SIDHardware As System.Guid) As Boolean
        ' restituisce True se l'oggetto hardware è autorizzato per il problema

        Dim Autorizzato As Boolean = False
        Dim CnAPDB As SqlClient.SqlConnection
        Dim CmdSql As SqlClient.SqlCommand
        Dim rec As SqlClient.SqlDataReader = Nothing
        Dim StringaSQL As String = ""
        Dim Errore As Boolean = False
        Dim StringaErrore As String

        ' apro la connessione al database
        CnAPDB = New SqlClient.SqlConnection(StringaConnessione(NomeServer, NomeDatabase))
        Try
            CnAPDB.Open()
        Catch ex As Exception
            Errore = True
            StringaErrore = ex.Message
        End Try

        If Not Errore Then
            ' compongo la query
            StringaSQL = "select dbo.FNTipoProblemaOggettoHardwareAutorizzato(@SIDOrganizzazione,"
            StringaSQL = StringaSQL & "@SIDTipoProblema1,"
            StringaSQL = StringaSQL & "@SIDTipoProblema2,"
            StringaSQL = StringaSQL & "@SIDTipoProblema3,"
            StringaSQL = StringaSQL & "@SIDHardware)"

            ' creo il comando SQL
            CmdSql = New SqlClient.SqlCommand(StringaSQL, CnAPDB)
            CmdSql.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
            CmdSql.Parameters.AddWithValue("@SIDTipoProblema1", SIDTipoProblema1)
            CmdSql.Parameters.AddWithValue("@SIDTipoProblema2", SIDTipoProblema2)
            CmdSql.Parameters.AddWithValue("@SIDTipoProblema3", SIDTipoProblema3)
            CmdSql.Parameters.AddWithValue("@SIDHardware", SIDHardware)

            ' leggo
            Try
                rec = CmdSql.ExecuteReader()
            Catch ex As Exception
                Errore = True
                StringaErrore = ex.Message
            End Try

            If Not Errore Then
                With rec
                    ' controllo se ho ottenuto il risultato
                    If .HasRows Then
                        ' leggo il risultato
                        .Read()
                        Autorizzato = .GetBoolean(0)
                    End If
                    ' chiudo il recordset
                    .Close()
                End With
            End If

            ' chiudo la connessione al database
            CnAPDB.Close()
        End If

        OggettoHardwareAutorizzatoPerTipoProblema = Autorizzato

    End Function

    ''' <summary>
    ''' Builds the full path description of a three-level solution type as level1/level2/level3. The
    ''' single String result carries every outcome: the descriptions found, the all-solutions
    ''' resource, the ELIMINATO text for a missing row, or a raw exception message. The local Errore
    ''' flag is not returned.
    ''' </summary>
    Public Function LeggiDescrizioneTipoSoluzione(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SIDOrganizzazione As System.Guid, ByVal SIDTipoSoluzione1 As System.Guid, ByVal SIDTipoSoluzione2 As System.Guid, ByVal SIDTipoSoluzione3 As System.Guid) As String

        Dim Descrizione As String = ""
        Dim CnAPDB As SqlClient.SqlConnection
        Dim CmdSql As SqlClient.SqlCommand
        Dim rec As SqlClient.SqlDataReader = Nothing
        Dim StringaSQL As String = ""
        Dim Errore As Boolean = False

        ' When all three SIDs equal GUID_NULLO, the all-solutions resource is returned without
        ' opening a connection. If only some of them equal GUID_NULLO, the query still runs and
        ' uses them as filters.
        If SIDTipoSoluzione1 = GUID_NULLO And SIDTipoSoluzione2 = GUID_NULLO And SIDTipoSoluzione3 = GUID_NULLO Then
            Descrizione = My.Resources.Tutte_le_soluzioni
        Else

            ' apro la connessione al database
            CnAPDB = New SqlClient.SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
            Try
                CnAPDB.Open()
            Catch ex As Exception
                Errore = True
                ' The exception message replaces the description, so the caller receives it as
                ' though it were the result.
                Descrizione = ex.Message
            End Try

            If Not Errore Then
                ' compongo le query
                StringaSQL = "Select TipiSoluzione1.DescrizioneTipoSoluzione1, TipiSoluzione2.DescrizioneTipoSoluzione2, TipiSoluzione3.DescrizioneTipoSoluzione3"
                StringaSQL = StringaSQL & " from TipiSoluzione3"
                StringaSQL = StringaSQL & " inner join TipiSoluzione1"
                StringaSQL = StringaSQL & "   on TipiSoluzione3.SIDOrganizzazione = TipiSoluzione1.SIDOrganizzazione"
                StringaSQL = StringaSQL & "   and TipiSoluzione3.SIDTipoSoluzione1 = TipiSoluzione1.SIDTipoSoluzione1"
                StringaSQL = StringaSQL & " inner join TipiSoluzione2"
                StringaSQL = StringaSQL & "   on TipiSoluzione3.SIDOrganizzazione = TipiSoluzione2.SIDOrganizzazione"
                StringaSQL = StringaSQL & "   and TipiSoluzione3.SIDTipoSoluzione1 = TipiSoluzione2.SIDTipoSoluzione1"
                StringaSQL = StringaSQL & "   and TipiSoluzione3.SIDTipoSoluzione2 = TipiSoluzione2.SIDTipoSoluzione2"
                StringaSQL = StringaSQL & " where TipiSoluzione3.SIDOrganizzazione = @SIDOrganizzazione"
                StringaSQL = StringaSQL & "   and TipiSoluzione3.SIDTipoSoluzione1 = @SIDTipoSoluzione1"
                StringaSQL = StringaSQL & "   and TipiSoluzione3.SIDTipoSoluzione2 = @SIDTipoSoluzione2"
                StringaSQL = StringaSQL & "   and TipiSoluzione3.SIDTipoSoluzione3 = @SIDTipoSoluzione3"

                ' creo il comando SQL
                CmdSql = New SqlClient.SqlCommand(StringaSQL, CnAPDB)
                CmdSql.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                CmdSql.Parameters.AddWithValue("@SIDTipoSoluzione1", SIDTipoSoluzione1)
                CmdSql.Parameters.AddWithValue("@SIDTipoSoluzione2", SIDTipoSoluzione2)
                CmdSql.Parameters.AddWithValue("@SIDTipoSoluzione3", SIDTipoSoluzione3)

                ' leggo
                Try
                    rec = CmdSql.ExecuteReader()
                Catch ex As Exception
                    Errore = True
                    Descrizione = ex.Message
                End Try

                If Not Errore Then
                    With rec
                        ' controllo se ho trovato la descrizione
                        If .HasRows Then
                            ' descrizione trovata
                            .Read()
                            ' Each level is trimmed and joined with "/", so "Rete ", " Cavo"
                            ' and "Sostituito" give "Rete/Cavo/Sostituito". A NULL description
                            ' counts as empty.
                            Descrizione = If(.IsDBNull(0), "", .GetString(0).Trim) & "/" & If(.IsDBNull(1), "", .GetString(1).Trim) & "/" & If(.IsDBNull(2), "", .GetString(2).Trim)
                        Else
                            ' nessuno trovato
                            Errore = True
                            ' For missing SIDs A, B and C, the result reads as the ELIMINATO text,
                            ' a colon and a space, then A/B/C.
                            Descrizione = My.Resources.ELIMINATO & ": " & SIDTipoSoluzione1.ToString & "/" & SIDTipoSoluzione2.ToString & "/" & SIDTipoSoluzione3.ToString
                        End If
                        ' chiudo il recordset
                        .Close()
                    End With
                End If
                ' chiudo la connessione al database
                CnAPDB.Close()
            End If
        End If

        LeggiDescrizioneTipoSoluzione = Descrizione

    End Function

    ''' <summary>
    ''' Turns a call-status byte into text, but only for databases at version 3.5.0 or later; older
    ''' ones get the literal N/A. The byte is cast straight to StatusChiamata and passed, with the
    ''' separator and the capitalization flag, to StatusChiamataDescrizione350.
    ''' </summary>
    Public Function LeggiDescrizioneStatoChiamata(ByVal VersioneDatabase As Version, ByVal StatusChiamataByte As Byte, ByVal StringaSeparatore As String, ByVal SwLettereMaiuscole As Boolean) As String

        Dim Descrizione As String = ""
        Dim VersioneSupportoEnterprise As New Version(3, 5, 0)

        ' Versions are compared field by field: 3.4.9 gives N/A, while 3.5.0 and 3.10.0 take the
        ' 3.5 path. A two-part Version such as 3.5 has an unset build of -1, so it compares below
        ' 3.5.0 and also yields N/A.
        If VersioneDatabase < VersioneSupportoEnterprise Then
            ' il database non è conforme ad una versione trattabile
            Descrizione = "N/A"
        Else
            ' il database lo è
            Descrizione = StatusChiamataDescrizione350(CType(StatusChiamataByte, StatusChiamata), StringaSeparatore, SwLettereMaiuscole)
        End If

        ' The returned text comes entirely from the branch above; no database access happens here.
        LeggiDescrizioneStatoChiamata = Descrizione
    End Function

    ''' <summary>
    ''' Scans the string with 1-based Mid and replaces each two-character pair of a backslash
    ''' followed by N, or a backslash followed by n, with the two-character literal written in its
    ''' branch below. Every other character is copied unchanged.
    ''' </summary>
    Public Function StringaNormalizzata(ByVal StringaDaNormalizzare As String) As String

        Dim S As String = ""
        Dim i As Integer
        Dim ii As Integer

        ' Len of Nothing is 0, so a Nothing input skips the loop and returns an empty string.
        ii = Len(StringaDaNormalizzare)
        For i = 1 To ii
            ' CERCO IL CARATTERE  N CHE INDICA RETURN E NEWLINE
            If i < ii Then
                ' The pair test runs only while i is less than ii, so a backslash in the last
                ' position is copied as-is by the outer Else.
                If Mid(StringaDaNormalizzare, i, 2) = "\N" Then
                    ' Incrementing i inside the For loop makes Next skip the second character of
                    ' the pair. For example, with a\Nb, i=1 copies a, i=2 matches and i becomes 3,
                    ' and Next moves to 4 and copies b.
                    i = i + 1
                    S = S & "\Ν"
                ElseIf Mid(StringaDaNormalizzare, i, 2) = "\n" Then
                    i = i + 1
                    S = S & "\ո"
                Else
                    S = S & Mid(StringaDaNormalizzare, i, 1)
                End If
            Else
                ' No pair can start at the last character, so it is appended directly.
                S = S & Mid(StringaDaNormalizzare, i, 1)
            End If
        Next

        StringaNormalizzata = S

    End Function

    ''' <summary>
    ''' Converts line breaks into HTML br tags: a CR LF pair becomes one tag, and a lone CR or a
    ''' lone LF also becomes one tag. Every other character is copied unchanged, with no HTML
    ''' escaping.
    ''' </summary>
    Public Function StringaTrasformaCodiciVbLfInTagHTML(ByVal StringaDaNormalizzare As String) As String

        Dim S As String = ""
        Dim i As Integer
        Dim ii As Integer
        Dim c As String

        ' As in StringaNormalizzata, Len of Nothing is 0, so a Nothing input returns an empty
        ' string.
        ii = Len(StringaDaNormalizzare)
        For i = 1 To ii
            ' c always holds exactly one character, taken with 1-based Mid.
            c = Mid(StringaDaNormalizzare, i, 1)
            ' CERCO IL CARATTERE  N CHE INDICA RETURN E NEWLINE
            If c = vbCr Or c = vbLf Or c = vbNewLine Then
                ' Looks one character ahead. At the end of the string Mid returns an empty string,
                ' so a trailing CR still becomes a single tag. For example, a CR LF b: at i=2 a CR
                ' is followed by LF, i jumps to 3, and the result is a<br />b.
                If c = vbCr And Mid(StringaDaNormalizzare, i + 1, 1) = vbLf Then
                    i = i + 1
                End If
                S = S & "<br />"
            Else
                S = S & c
            End If
        Next

        StringaTrasformaCodiciVbLfInTagHTML = S

    End Function

    ''' <summary>
    ''' Short form of LeggiDescrizioneTipoSoluzione. It returns only the trimmed level-3
    ''' description, with the same all-solutions shortcut and the same practice of returning error
    ''' text in place of a description.
    ''' </summary>
    Public Function LeggiDescrizioneBreveTipoSoluzione(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SIDOrganizzazione As System.Guid, ByVal SIDTipoSoluzione1 As System.Guid, ByVal SIDTipoSoluzione2 As System.Guid, ByVal SIDTipoSoluzione3 As System.Guid) As String

        Dim Descrizione As String = ""
        Dim CnAPDB As SqlClient.SqlConnection
        Dim CmdSql As SqlClient.SqlCommand
        Dim rec As SqlClient.SqlDataReader = Nothing
        Dim StringaSQL As String = ""
        Dim Errore As Boolean = False

        ' As in the full-path version, all three SIDs must equal GUID_NULLO for the database to be
        ' skipped.
        If SIDTipoSoluzione1 = GUID_NULLO And SIDTipoSoluzione2 = GUID_NULLO And SIDTipoSoluzione3 = GUID_NULLO Then
            Descrizione = My.Resources.Tutte_le_soluzioni
        Else

            ' apro la connessione al database
            CnAPDB = New SqlClient.SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
            Try
                CnAPDB.Open()
            Catch ex As Exception
                Errore = True
                Descrizione = ex.Message
            End Try

            If Not Errore Then
                ' compongo le query
                StringaSQL = "Select DescrizioneTipoSoluzione3"
                StringaSQL = StringaSQL & " from TipiSoluzione3"
                StringaSQL = StringaSQL & " where SIDOrganizzazione = @SIDOrganizzazione"
                StringaSQL = StringaSQL & "   and SIDTipoSoluzione1 = @SIDTipoSoluzione1"
                StringaSQL = StringaSQL & "   and SIDTipoSoluzione2 = @SIDTipoSoluzione2"
                StringaSQL = StringaSQL & "   and SIDTipoSoluzione3 = @SIDTipoSoluzione3"

                ' creo il comando SQL
                CmdSql = New SqlClient.SqlCommand(StringaSQL, CnAPDB)
                CmdSql.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                CmdSql.Parameters.AddWithValue("@SIDTipoSoluzione1", SIDTipoSoluzione1)
                CmdSql.Parameters.AddWithValue("@SIDTipoSoluzione2", SIDTipoSoluzione2)
                CmdSql.Parameters.AddWithValue("@SIDTipoSoluzione3", SIDTipoSoluzione3)

                ' leggo
                Try
                    rec = CmdSql.ExecuteReader()
                Catch ex As Exception
                    Errore = True
                    Descrizione = ex.Message
                End Try

                If Not Errore Then
                    With rec
                        ' controllo se ho trovato nessuna soluzione
                        If .HasRows Then
                            ' nome breve trovato
                            .Read()
                            ' A NULL description yields an empty string rather than an error.
                            Descrizione = If(.IsDBNull(0), "", .GetString(0).Trim)
                        Else
                            ' nessun nome breve trovato
                            Errore = True
                            ' Only the level-3 SID appears in the not-found text, unlike the full
                            ' A/B/C path in LeggiDescrizioneTipoSoluzione.
                            Descrizione = My.Resources.ELIMINATO & ": " & SIDTipoSoluzione3.ToString
                        End If
                        ' chiudo il recordset
                        .Close()
                    End With
                End If

                ' chiudo la connessione al database
                CnAPDB.Close()
            End If
        End If

        LeggiDescrizioneBreveTipoSoluzione = Descrizione

    End Function

    ''' <summary>
    ''' Applies the structure of LeggiDescrizioneTipoSoluzione to operational plan types. It builds
    ''' a level1/level2/level3 path from the TipiPianoOperativo tables and returns error text in
    ''' place of a description.
    ''' </summary>
    Public Function StringaDescrizioneTipoPianoOperativo(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SIDOrganizzazione As System.Guid, ByVal SIDTipoPianoOperativo1 As System.Guid, ByVal SIDTipoPianoOperativo2 As System.Guid, ByVal SIDTipoPianoOperativo3 As System.Guid) As String

        Dim Descrizione As String = ""
        Dim CnAPDB As SqlClient.SqlConnection
        Dim CmdSql As SqlClient.SqlCommand
        Dim rec As SqlClient.SqlDataReader = Nothing
        Dim StringaSQL As String = ""
        Dim Errore As Boolean = False

        ' The default-plan resource is returned when all three levels equal GUID_NULLO, with no
        ' connection opened.
        If SIDTipoPianoOperativo1 = GUID_NULLO And SIDTipoPianoOperativo2 = GUID_NULLO And SIDTipoPianoOperativo3 = GUID_NULLO Then
            Descrizione = My.Resources.Piano_operativo_predefinito
        Else
            ' apro la connessione al database
            CnAPDB = New SqlClient.SqlConnection(StringaConnessione(NomeServer, NomeDataBase))
            Try
                CnAPDB.Open()
            Catch ex As Exception
                Errore = True
                Descrizione = ex.Message
            End Try

            If Not Errore Then
                ' compongo la query
                StringaSQL = "Select TipiPianoOperativo1.DescrizioneTipoPianoOperativo1, TipiPianoOperativo2.DescrizioneTipoPianoOperativo2, TipiPianoOperativo3.DescrizioneTipoPianoOperativo3"
                StringaSQL = StringaSQL & " from TipiPianoOperativo3"
                StringaSQL = StringaSQL & " inner join TipiPianoOperativo1"
                StringaSQL = StringaSQL & "   on TipiPianoOperativo3.SIDOrganizzazione = TipiPianoOperativo1.SIDOrganizzazione"
                StringaSQL = StringaSQL & "   and TipiPianoOperativo3.SIDTipoPianoOperativo1 = TipiPianoOperativo1.SIDTipoPianoOperativo1"
                StringaSQL = StringaSQL & " inner join TipiPianoOperativo2"
                StringaSQL = StringaSQL & "   on TipiPianoOperativo3.SIDOrganizzazione = TipiPianoOperativo2.SIDOrganizzazione"
                StringaSQL = StringaSQL & "   and TipiPianoOperativo3.SIDTipoPianoOperativo1 = TipiPianoOperativo2.SIDTipoPianoOperativo1"
                StringaSQL = StringaSQL & "   and TipiPianoOperativo3.SIDTipoPianoOperativo2 = TipiPianoOperativo2.SIDTipoPianoOperativo2"
                StringaSQL = StringaSQL & " where TipiPianoOperativo3.SIDOrganizzazione = @SIDOrganizzazione"
                StringaSQL = StringaSQL & "   and TipiPianoOperativo3.SIDTipoPianoOperativo1 = @SIDTipoPianoOperativo1"
                StringaSQL = StringaSQL & "   and TipiPianoOperativo3.SIDTipoPianoOperativo2 = @SIDTipoPianoOperativo2"
                StringaSQL = StringaSQL & "   and TipiPianoOperativo3.SIDTipoPianoOperativo3 = @SIDTipoPianoOperativo3"

                ' creo il comando SQL
                CmdSql = New SqlClient.SqlCommand(StringaSQL, CnAPDB)
                CmdSql.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                CmdSql.Parameters.AddWithValue("@SIDTipoPianoOperativo1", SIDTipoPianoOperativo1)
                CmdSql.Parameters.AddWithValue("@SIDTipoPianoOperativo2", SIDTipoPianoOperativo2)
                CmdSql.Parameters.AddWithValue("@SIDTipoPianoOperativo3", SIDTipoPianoOperativo3)

                ' leggo
                Try
                    rec = CmdSql.ExecuteReader()
                Catch ex As Exception
                    Errore = True
                    Descrizione = ex.Message
                End Try

                If Not Errore Then
                    With rec
                        ' controllo se ho trovato la descrizione
                        If .HasRows Then
                            ' descrizione trovata
                            .Read()
                            ' VB Trim removes only leading and trailing spaces, whereas the
                            ' String.Trim used for solution descriptions also strips tabs and
                            ' other whitespace. For example, "Base ", "Turno" and " Notte" give
                            ' Base/Turno/Notte, and a NULL middle level gives Base//Notte.
                            Descrizione = If(.IsDBNull(0), "", Trim(.GetString(0))) & "/" & If(.IsDBNull(1), "", Trim(.GetString(1))) & "/" & If(.IsDBNull(2), "", Trim(.GetString(2)))
                        Else
                            ' nessuno trovato
                            Errore = True
                            ' A missing row reports all three plan-type SIDs joined by slashes,
                            ' after the ELIMINATO text and a colon.
                            Descrizione = My.Resources.ELIMINATO & ": " & SIDTipoPianoOperativo1.ToString & "/" & SIDTipoPianoOperativo2.ToString & "/" & SIDTipoPianoOperativo3.ToString
                        End If
                        ' chiudo il recordset
                        .Close()
                    End With
                End If

                ' chiudo la connessione al database
                CnAPDB.Close()
            End If
        End If

        StringaDescrizioneTipoPianoOperativo = Descrizione

    End Function

End Class
