' Builds HTML fragments that describe the recorded changes to one postazione, for display in the
' modifications log. RecuperaStringaHTMLModificaPostazione351 writes a header with the date and
' operator. It then opens a connection, reads the rows of PostazioniLogModificheValori that match
' the organization, postazione and progressive number, and normalizes each row's blank or NULL
' values. It passes every row to NomeCampoPostazioneModificato351 and wraps the returned text in a
' list item. NomeCampoPostazioneModificato350 turns one field code and its old and new values into
' a line reading "label from old to new". Fields that hold codes are resolved to descriptions
' through Recupera lookups, and those lookups read the form's shared SIDOrganizzazione_internal.
Imports System.Data.SqlClient

Imports LanleRix.StoredProcedures
Imports LogiXSP = LanleRix.StoredProcedures

Imports LanleRix.Registry.ConnessioneRegistry

Imports System.Data
Imports LanleRix.ModuliComuni.FunzioniComuni
Imports LanleRix.ModuliComuni.Variabili
Imports System.Text

Imports Microsoft.VisualBasic.FileIO.FileSystem

Imports DormeNix.RemoteMethods.RemoteMethods

Imports System


Partial Public Class FormLogModifiche
    Inherits Form


    ''' <summary>
    ''' Returns a fragment made of the date and operator header, then a bulleted list with one item
    ''' per changed field. A failed connection or query does not throw; the exception message
    ''' appears in red where the list would be.
    ''' </summary>
    Public Function RecuperaStringaHTMLModificaPostazione351(ByVal SIDOrganizzazione As Guid,
                                                             ByVal SIDPostazione As Guid,
                                                             ByVal Progressivo As Integer,
                                                             ByVal DataModifica As DateTime,
                                                             ByVal OperatoreModifica As String) As String

        ' Accumulates the whole fragment. It starts empty and every step below only appends to it.
        Dim p_as_String_Ritorno As String = ""

        ' Sentinel date of 1 January 1800 at midnight. The loop treats a stored date equal to it
        ' as "no date" and replaces it with SqlDateTime.MinValue.
        Dim p_as_DateTime_DataInizio As DateTime = New Date(1800, 1, 1, 0, 0, 0)

        Dim p_as_SqlClient_SqlConnection As SqlConnection
        Dim p_as_SqlClient_SqlCommand As SqlCommand
        ' Set to Nothing up front; it is only dereferenced once ExecuteReader has succeeded.
        Dim p_as_SqlClient_SqlDataReader As SqlDataReader = Nothing

        ' The fragment opens with a line break and a small black Verdana font, inside which the
        ' date is shown in bold.
        p_as_String_Ritorno &= "<br /><font size=""2"" face=""verdana"" color=""black"">"

        ' FormatoDataOraLunga_internal is the shared format string for dates that include the
        ' time.
        p_as_String_Ritorno &= "<b>" &
                                Format(DataModifica, FormatoDataOraLunga_internal) & "</b>"

        ' The localized "modified by" label is followed by the operator in bold, then two line
        ' breaks that separate the header from the list.
        p_as_String_Ritorno &= "&nbsp;" &
                                "(" & My.Resources.Modifica_fatta_da & " <b>" & OperatoreModifica & "</b>)" &
                                "<br /><br />"

        ' The connection string comes from the form-level server and database names, so both must
        ' be set before this method is called.
        p_as_SqlClient_SqlConnection = New SqlClient.SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDatabase_internal))

        ' Defaults to False and is set only by the Catch below, which is how the rest of the
        ' method skips the query.
        Dim p_as_Boolean_ErroreConnessione As Boolean

        ' A failed Open is not rethrown. The method then returns the date and operator header,
        ' with no field list, followed by the error message.
        Try
            p_as_SqlClient_SqlConnection.Open()
        Catch p_as_Exception As Exception
            p_as_Boolean_ErroreConnessione = True

            ' The message is HTML-encoded, so characters such as < or & appear literally instead
            ' of being read as markup.
            p_as_String_Ritorno &= "<font color=""red"">" & System.Net.WebUtility.HtmlEncode(p_as_Exception.Message()) & "</font><br />"
        End Try

        If p_as_Boolean_ErroreConnessione = False Then
            Dim p_as_String_Comando As String

            ' Every row carries all three old/new column pairs (binary, string and date). The loop
            ' reads each pair and passes them all on, leaving the per-field formatter to decide
            ' which pair matters.
            p_as_String_Comando = "Select CodiceCampoModificato, ValoreVarbinaryVecchio, ValoreVarbinaryNuovo,"
            p_as_String_Comando &= "   ValoreStringaVecchio, ValoreStringaNuovo, ValoreDataVecchio, ValoreDataNuovo"
            p_as_String_Comando &= " from PostazioniLogModificheValori"
            p_as_String_Comando &= " where SIDOrganizzazione = @SIDOrganizzazione"
            p_as_String_Comando &= "   and SIDPostazione = @SIDPostazione"
            p_as_String_Comando &= "   and ProgressivoModifica = @ProgressivoModifica"

            p_as_SqlClient_SqlCommand = New SqlClient.SqlCommand(p_as_String_Comando, p_as_SqlClient_SqlConnection)
            ' The GUIDs are bound as strings, so these parameters are sent as text rather than as
            ' uniqueidentifier values.
            p_as_SqlClient_SqlCommand.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione.ToString())
            p_as_SqlClient_SqlCommand.Parameters.AddWithValue("@SIDPostazione", SIDPostazione.ToString())
            ' Progressivo selects one modification event; all the rows it matches belong to the
            ' same header written above.
            p_as_SqlClient_SqlCommand.Parameters.AddWithValue("@ProgressivoModifica", Progressivo)

            Dim p_as_Boolean_ErroreLettura As Boolean

            ' A query failure is handled like a connection failure: the header is returned without
            ' a list, followed by the error message.
            Try
                ' ExecuteReader uses the default behaviour, so the reader is closed explicitly
                ' further down and the connection is disposed separately.
                p_as_SqlClient_SqlDataReader = p_as_SqlClient_SqlCommand.ExecuteReader
            Catch p_as_Exception As Exception
                p_as_Boolean_ErroreLettura = True

                p_as_String_Ritorno &= "<font color=""red"">" & System.Net.WebUtility.HtmlEncode(p_as_Exception.Message()) & "</font><br />"
            End Try

            If p_as_Boolean_ErroreLettura = False Then
                With p_as_SqlClient_SqlDataReader
                    ' With no matching rows, no list is written at all, and the result is just the
                    ' date and operator header.
                    If .HasRows = True Then

                        Dim p_as_LogiXSP_CodiceCampoModificatoInPostazione351 As CodiceCampoModificatoInPostazione351

                        Dim p_as_Byte_Array_ValoreVarbinaryVecchio As System.Byte()
                        Dim p_as_Byte_Array_ValoreVarbinaryNuovo As System.Byte()
                        Dim p_as_String_ValoreStringaVecchio As String
                        Dim p_as_String_ValoreStringaNuovo As String
                        Dim p_as_DateTime_ValoreDataVecchio As DateTime
                        Dim p_as_DateTime_ValoreDataNuovo As DateTime

                        ' The list opened here is closed by the statement that follows Loop on the
                        ' same line, after the last row.
                        p_as_String_Ritorno &= "<font size=""2"" face=""verdana"">" &
                                               "<ul>"

                        ' Each Read advances one row and yields exactly one list item.
                        Do While .Read
                            ' Column 0 must be a smallint, because GetInt16 does not widen or
                            ' narrow. The code converts directly into the enum value.
                            p_as_LogiXSP_CodiceCampoModificatoInPostazione351 = .GetInt16(0)

                            Try
                                ' For a NULL column GetValue returns DBNull.Value. Assigning that
                                ' to a byte array throws, so the Catch turns NULL into Nothing.
                                p_as_Byte_Array_ValoreVarbinaryVecchio = .GetValue(1)
                            Catch p_as_Exception As Exception
                                p_as_Byte_Array_ValoreVarbinaryVecchio = Nothing
                            End Try

                            Try
                                ' The new binary value is handled the same way: NULL becomes
                                ' Nothing.
                                p_as_Byte_Array_ValoreVarbinaryNuovo = .GetValue(2)
                            Catch p_as_Exception As Exception
                                p_as_Byte_Array_ValoreVarbinaryNuovo = Nothing
                            End Try

                            Try
                                ' GetString throws on NULL, so a NULL string and a blank one both
                                ' end up as StringaNulla_internal. For example, "   " trims to ""
                                ' and is replaced. Downstream code therefore never receives
                                ' Nothing or an empty string here.
                                p_as_String_ValoreStringaVecchio = .GetString(3).Trim
                                If p_as_String_ValoreStringaVecchio = "" Then
                                    p_as_String_ValoreStringaVecchio = StringaNulla_internal
                                End If
                            Catch p_as_Exception As Exception
                                p_as_String_ValoreStringaVecchio = StringaNulla_internal
                            End Try

                            Try
                                ' The same normalization applies to the new string value.
                                p_as_String_ValoreStringaNuovo = .GetString(4).Trim
                                If p_as_String_ValoreStringaNuovo = "" Then
                                    p_as_String_ValoreStringaNuovo = StringaNulla_internal
                                End If
                            Catch p_as_Exception As Exception
                                p_as_String_ValoreStringaNuovo = StringaNulla_internal
                            End Try

                            Try
                                ' A NULL date throws in GetDateTime, and a stored 1800-01-01 00:00
                                ' matches the sentinel. Both become SqlDateTime.MinValue
                                ' (1753-01-01), so the formatter only has to test one "no date"
                                ' value.
                                p_as_DateTime_ValoreDataVecchio = .GetDateTime(5)
                                If p_as_DateTime_ValoreDataVecchio = p_as_DateTime_DataInizio Then
                                    p_as_DateTime_ValoreDataVecchio = SqlTypes.SqlDateTime.MinValue
                                End If
                            Catch p_as_Exception As Exception
                                p_as_DateTime_ValoreDataVecchio = SqlTypes.SqlDateTime.MinValue
                            End Try

                            Try
                                ' The same mapping applies to the new date: NULL or the sentinel
                                ' becomes SqlDateTime.MinValue.
                                p_as_DateTime_ValoreDataNuovo = .GetDateTime(6)
                                If p_as_DateTime_ValoreDataNuovo = p_as_DateTime_DataInizio Then
                                    p_as_DateTime_ValoreDataNuovo = SqlTypes.SqlDateTime.MinValue
                                End If
                            Catch p_as_Exception As Exception
                                p_as_DateTime_ValoreDataNuovo = SqlTypes.SqlDateTime.MinValue
                            End Try

                            ' The formatter receives all seven normalized values. Its result is
                            ' inserted into the list item as is, so any encoding must already have
                            ' been applied by the formatter.
                            p_as_String_Ritorno &= "<li>" &
                                                        NomeCampoPostazioneModificato351(p_as_LogiXSP_CodiceCampoModificatoInPostazione351,
                                                                                         p_as_Byte_Array_ValoreVarbinaryVecchio,
                                                                                         p_as_Byte_Array_ValoreVarbinaryNuovo,
                                                                                         p_as_String_ValoreStringaVecchio,
                                                                                         p_as_String_ValoreStringaNuovo,
                                                                                         p_as_DateTime_ValoreDataVecchio,
                                                                                         p_as_DateTime_ValoreDataNuovo) &
                                                   "</li>"
                        Loop: p_as_String_Ritorno &= "</ul>"
                    End If

                    ' The reader is closed whether or not it had rows, and it is reached only when
                    ' ExecuteReader succeeded.
                    .Close()
                End With
            End If
        End If

        ' Dispose also closes the connection. This statement runs after the success path, the
        ' connection-failure path and the query-failure path alike.
        p_as_SqlClient_SqlConnection.Dispose()

        Return p_as_String_Ritorno
    End Function

    ''' <summary>
    ''' Renders one field change as the label, then "from", then the old value in gray and struck
    ''' through, the lowercased localized "to", and the new value in bold maroon. There is no Case
    ''' Else, so a code not listed below returns an empty string.
    ''' </summary>
    Public Function NomeCampoPostazioneModificato350(ByVal CodiceCampoModificato As CodiceCampoModificatoInPostazione350,
                                                     ByVal VarbinaryVecchio As Byte(),
                                                     ByVal VarbinaryNuovo As Byte(),
                                                     ByVal StringaVecchia As String,
                                                     ByVal StringaNuova As String) As String

        Dim p_as_String_Ritorno As String = ""

        ' The three pieces frame the two values. For example, Telefono changing from 123 to 456
        ' yields the label, the resource Da, then Inizio + "123" + Ponte + "456" + Fine.
        Dim p_as_String_Inizio As String = "<del><font color=""gray"">"
        Dim p_as_String_Ponte As String = "</font></del>&nbsp;" &
                                          "<font color=""black"">" &
                                          My.Resources.A.ToLower & "</font>&nbsp;" &
                                          "<font color=""maroon""><strong>"
        Dim p_as_String_Fine As String = "</strong></font>"
        ' Both strings pass through CodificaValore before any case uses them. The lookup functions
        ' in the coded cases therefore receive the converted values, not the raw ones.
        StringaVecchia = CodificaValore(StringaVecchia)
        StringaNuova = CodificaValore(StringaNuova)

        ' Plain-text fields show the stored strings, encoded above. Coded fields pass both old and
        ' new strings through the same Recupera lookup, using the form's
        ' SIDOrganizzazione_internal rather than a parameter.
        Select Case CodiceCampoModificato
            Case CodiceCampoModificatoInPostazione350.TipoPostazione
                p_as_String_Ritorno = My.Resources.Tipo_postazione & " " & My.Resources.Da & " " & p_as_String_Inizio
                ' The old and new codes are each resolved separately, giving two lookups per
                ' rendered line.
                p_as_String_Ritorno &= RecuperaDescrizioneTipoPostazione(SIDOrganizzazione_internal, StringaVecchia) & p_as_String_Ponte & RecuperaDescrizioneTipoPostazione(SIDOrganizzazione_internal, StringaNuova) & p_as_String_Fine

            Case CodiceCampoModificatoInPostazione350.MatricolaAziendale
                p_as_String_Ritorno = My.Resources.Matricola_aziendale & " " & My.Resources.Da & " " & p_as_String_Inizio
                p_as_String_Ritorno &= StringaVecchia & p_as_String_Ponte & StringaNuova & p_as_String_Fine

            Case CodiceCampoModificatoInPostazione350.Descrizione
                p_as_String_Ritorno = My.Resources.Descrizione_postazione & " " & My.Resources.Da & " " & p_as_String_Inizio
                p_as_String_Ritorno &= StringaVecchia & p_as_String_Ponte & StringaNuova & p_as_String_Fine

            Case CodiceCampoModificatoInPostazione350.UtenteAssociato
                p_as_String_Ritorno = My.Resources.Utente_associato & " " & My.Resources.Da & " " & p_as_String_Inizio
                ' This is the only case that uses the binary values; both strings are ignored here
                ' and RecuperaUtenteNT resolves each byte array.
                p_as_String_Ritorno &= RecuperaUtenteNT(SIDOrganizzazione_internal, VarbinaryVecchio) & p_as_String_Ponte & RecuperaUtenteNT(SIDOrganizzazione_internal, VarbinaryNuovo) & p_as_String_Fine

            Case CodiceCampoModificatoInPostazione350.Telefono
                p_as_String_Ritorno = My.Resources.Telefono & " " & My.Resources.Da & " " & p_as_String_Inizio
                p_as_String_Ritorno &= StringaVecchia & p_as_String_Ponte & StringaNuova & p_as_String_Fine

            Case CodiceCampoModificatoInPostazione350.Telefono2
                p_as_String_Ritorno = My.Resources.Telefono2 & " " & My.Resources.Da & " " & p_as_String_Inizio
                p_as_String_Ritorno &= StringaVecchia & p_as_String_Ponte & StringaNuova & p_as_String_Fine

            Case CodiceCampoModificatoInPostazione350.TelefonoMobile
                p_as_String_Ritorno = My.Resources.Telefono_mobile & " " & My.Resources.Da & " " & p_as_String_Inizio
                p_as_String_Ritorno &= StringaVecchia & p_as_String_Ponte & StringaNuova & p_as_String_Fine

            Case CodiceCampoModificatoInPostazione350.Fax
                p_as_String_Ritorno = My.Resources.Fax & " " & My.Resources.Da & " " & p_as_String_Inizio
                p_as_String_Ritorno &= StringaVecchia & p_as_String_Ponte & StringaNuova & p_as_String_Fine

            Case CodiceCampoModificatoInPostazione350.TelefonoAbitazione
                p_as_String_Ritorno = My.Resources.Telefono_abitazione & " " & My.Resources.Da & " " & p_as_String_Inizio
                p_as_String_Ritorno &= StringaVecchia & p_as_String_Ponte & StringaNuova & p_as_String_Fine

            Case CodiceCampoModificatoInPostazione350.TelefonoAbitazione2
                p_as_String_Ritorno = My.Resources.Telefono_abitazione2 & " " & My.Resources.Da & " " & p_as_String_Inizio
                p_as_String_Ritorno &= StringaVecchia & p_as_String_Ponte & StringaNuova & p_as_String_Fine

            Case CodiceCampoModificatoInPostazione350.eMail
                p_as_String_Ritorno = My.Resources.eMail & " " & My.Resources.Da & " " & p_as_String_Inizio
                p_as_String_Ritorno &= StringaVecchia & p_as_String_Ponte & StringaNuova & p_as_String_Fine

            Case CodiceCampoModificatoInPostazione350.Dipartimento
                p_as_String_Ritorno = My.Resources.Dipartimento & " " & My.Resources.Da & " " & p_as_String_Inizio
                p_as_String_Ritorno &= StringaVecchia & p_as_String_Ponte & StringaNuova & p_as_String_Fine

            Case CodiceCampoModificatoInPostazione350.CentroCostoPrimoLivello
                ' The three cost-center levels share one label but each level uses its own lookup,
                ' and the level name appears in parentheses.
                p_as_String_Ritorno = My.Resources.Centro_di_costo & " (" & My.Resources.Primo_livello & ") " & My.Resources.Da & " " & p_as_String_Inizio
                p_as_String_Ritorno &= RecuperaDescrizioneCentroCosto(SIDOrganizzazione_internal, StringaVecchia) & p_as_String_Ponte & RecuperaDescrizioneCentroCosto(SIDOrganizzazione_internal, StringaNuova) & p_as_String_Fine

            Case CodiceCampoModificatoInPostazione350.CentroCostoSecondoLivello
                p_as_String_Ritorno = My.Resources.Centro_di_costo & " (" & My.Resources.Secondo_livello & ") " & My.Resources.Da & " " & p_as_String_Inizio
                p_as_String_Ritorno &= RecuperaDescrizioneCentroSubCosto(SIDOrganizzazione_internal, StringaVecchia) & p_as_String_Ponte & RecuperaDescrizioneCentroSubCosto(SIDOrganizzazione_internal, StringaNuova) & p_as_String_Fine

            Case CodiceCampoModificatoInPostazione350.CentroCostoTerzoLivello
                p_as_String_Ritorno = My.Resources.Centro_di_costo & " (" & My.Resources.Terzo_livello & ") " & My.Resources.Da & " " & p_as_String_Inizio
                p_as_String_Ritorno &= RecuperaDescrizioneCentroSubSubCosto(SIDOrganizzazione_internal, StringaVecchia) & p_as_String_Ponte & RecuperaDescrizioneCentroSubSubCosto(SIDOrganizzazione_internal, StringaNuova) & p_as_String_Fine

            Case CodiceCampoModificatoInPostazione350.Assistenza
                p_as_String_Ritorno = My.Resources.Attiva_assistenza & " " & My.Resources.Da & " " & p_as_String_Inizio
                p_as_String_Ritorno &= StringaVecchia & p_as_String_Ponte & StringaNuova & p_as_String_Fine

            Case CodiceCampoModificatoInPostazione350.RilevazioneAutomatica
                p_as_String_Ritorno = My.Resources.Abilita_rilevazione_automatica & " " & My.Resources.Da & " " & p_as_String_Inizio
                p_as_String_Ritorno &= StringaVecchia & p_as_String_Ponte & StringaNuova & p_as_String_Fine

            ' A Manager value is resolved with the same lookup used for postazione descriptions.
            Case CodiceCampoModificatoInPostazione350.Manager
                p_as_String_Ritorno = My.Resources.Manager & " " & My.Resources.Da & " " & p_as_String_Inizio
                p_as_String_Ritorno &= RecuperaDescrizionePostazione(SIDOrganizzazione_internal, StringaVecchia) & p_as_String_Ponte & RecuperaDescrizionePostazione(SIDOrganizzazione_internal, StringaNuova) & p_as_String_Fine

            Case CodiceCampoModificatoInPostazione350.FornitoreSupporto
                p_as_String_Ritorno = My.Resources.Fornitore_supporto & " " & My.Resources.Da & " " & p_as_String_Inizio
                p_as_String_Ritorno &= RecuperaDescrizioneFornitore(SIDOrganizzazione_internal, StringaVecchia) & p_as_String_Ponte & RecuperaDescrizioneFornitore(SIDOrganizzazione_internal, StringaNuova) & p_as_String_Fine

            Case CodiceCampoModificatoInPostazione350.Contratto
                p_as_String_Ritorno = My.Resources.Contratto & " " & My.Resources.Da & " " & p_as_String_Inizio
                p_as_String_Ritorno &= RecuperaDescrizioneContratto(SIDOrganizzazione_internal, StringaVecchia) & p_as_String_Ponte & RecuperaDescrizioneContratto(SIDOrganizzazione_internal, StringaNuova) & p_as_String_Fine

            Case CodiceCampoModificatoInPostazione350.TipoPriorita
                p_as_String_Ritorno = My.Resources.Tipo_priorità & " " & My.Resources.Da & " " & p_as_String_Inizio
                p_as_String_Ritorno &= RecuperaDescrizionePriorità(SIDOrganizzazione_internal, StringaVecchia) & p_as_String_Ponte & RecuperaDescrizionePriorità(SIDOrganizzazione_internal, StringaNuova) & p_as_String_Fine

            Case CodiceCampoModificatoInPostazione350.TipoCopertura
                p_as_String_Ritorno = My.Resources.Tipo_copertura & " " & My.Resources.Da & " " & p_as_String_Inizio
                p_as_String_Ritorno &= RecuperaDescrizioneCopertura(SIDOrganizzazione_internal, StringaVecchia) & p_as_String_Ponte & RecuperaDescrizioneCopertura(SIDOrganizzazione_internal, StringaNuova) & p_as_String_Fine

            ' The two support-group-type levels follow the same pattern as the cost centers, with
            ' a separate lookup for each level.
            Case CodiceCampoModificatoInPostazione350.TipoGruppoSupportoPrimoLivello
                p_as_String_Ritorno = My.Resources.Tipo_di_gruppo_di_supporto & " (" & My.Resources.Primo_livello & ") " & My.Resources.Da & " " & p_as_String_Inizio
                p_as_String_Ritorno &= RecuperaDescrizioneTipoGruppoSupporto1(SIDOrganizzazione_internal, StringaVecchia) & p_as_String_Ponte & RecuperaDescrizioneTipoGruppoSupporto1(SIDOrganizzazione_internal, StringaNuova) & p_as_String_Fine

            Case CodiceCampoModificatoInPostazione350.TipoGruppoSupportoSecondoLivello
                p_as_String_Ritorno = My.Resources.Tipo_di_gruppo_di_supporto & " (" & My.Resources.Secondo_livello & ") " & My.Resources.Da & " " & p_as_String_Inizio
                p_as_String_Ritorno &= RecuperaDescrizioneTipoGruppoSupporto2(SIDOrganizzazione_internal, StringaVecchia) & p_as_String_Ponte & RecuperaDescrizioneTipoGruppoSupporto2(SIDOrganizzazione_internal, StringaNuova) & p_as_String_Fine

            Case CodiceCampoModificatoInPostazione350.GruppoSupportoEstesa
                p_as_String_Ritorno = My.Resources.Gruppo_di_supporto & " " & My.Resources.Da & " " & p_as_String_Inizio
                p_as_String_Ritorno &= RecuperaDescrizioneGruppoSupporto(SIDOrganizzazione_internal, StringaVecchia) & p_as_String_Ponte & RecuperaDescrizioneGruppoSupporto(SIDOrganizzazione_internal, StringaNuova) & p_as_String_Fine

            ' Each Flag field is resolved through its own lookup, while the matching NoteFlag
            ' field is shown as plain converted text.
            Case CodiceCampoModificatoInPostazione350.Flag1
                p_as_String_Ritorno = My.Resources.Flag1 & " " & My.Resources.Da & " " & p_as_String_Inizio
                p_as_String_Ritorno &= RecuperaDescrizioneFlag1Postazione(SIDOrganizzazione_internal, StringaVecchia) & p_as_String_Ponte & RecuperaDescrizioneFlag1Postazione(SIDOrganizzazione_internal, StringaNuova) & p_as_String_Fine

            Case CodiceCampoModificatoInPostazione350.NoteFlag1
                p_as_String_Ritorno = My.Resources.Note_Flag1 & " " & My.Resources.Da & " " & p_as_String_Inizio
                p_as_String_Ritorno &= StringaVecchia & p_as_String_Ponte & StringaNuova & p_as_String_Fine

            Case CodiceCampoModificatoInPostazione350.Flag2
                p_as_String_Ritorno = My.Resources.Flag2 & " " & My.Resources.Da & " " & p_as_String_Inizio
                p_as_String_Ritorno &= RecuperaDescrizioneFlag2Postazione(SIDOrganizzazione_internal, StringaVecchia) & p_as_String_Ponte & RecuperaDescrizioneFlag2Postazione(SIDOrganizzazione_internal, StringaNuova) & p_as_String_Fine

            Case CodiceCampoModificatoInPostazione350.NoteFlag2
                p_as_String_Ritorno = My.Resources.Note_Flag2 & " " & My.Resources.Da & " " & p_as_String_Inizio
                p_as_String_Ritorno &= StringaVecchia & p_as_String_Ponte & StringaNuova & p_as_String_Fine

            Case CodiceCampoModificatoInPostazione350.Flag3
                p_as_String_Ritorno = My.Resources.Flag3 & " " & My.Resources.Da & " " & p_as_String_Inizio
                p_as_String_Ritorno &= RecuperaDescrizioneFlag3Postazione(SIDOrganizzazione_internal, StringaVecchia) & p_as_String_Ponte & RecuperaDescrizioneFlag3Postazione(SIDOrganizzazione_internal, StringaNuova) & p_as_String_Fine

            Case CodiceCampoModificatoInPostazione350.NoteFlag3
                p_as_String_Ritorno = My.Resources.Note_Flag3 & " " & My.Resources.Da & " " & p_as_String_Inizio
                p_as_String_Ritorno &= StringaVecchia & p_as_String_Ponte & StringaNuova & p_as_String_Fine

            Case CodiceCampoModificatoInPostazione350.Note
                p_as_String_Ritorno = My.Resources.Note & " " & My.Resources.Da & " " & p_as_String_Inizio
                p_as_String_Ritorno &= StringaVecchia & p_as_String_Ponte & StringaNuova & p_as_String_Fine

            Case CodiceCampoModificatoInPostazione350.Rubrica
                p_as_String_Ritorno = My.Resources.Mostra_in_rubrica & " " & My.Resources.Da & " " & p_as_String_Inizio
                p_as_String_Ritorno &= StringaVecchia & p_as_String_Ponte & StringaNuova & p_as_String_Fine

            Case CodiceCampoModificatoInPostazione350.Prefisso
                p_as_String_Ritorno = My.Resources.Prefisso & " " & My.Resources.Da & " " & p_as_String_Inizio
                p_as_String_Ritorno &= StringaVecchia & p_as_String_Ponte & StringaNuova & p_as_String_Fine

            Case CodiceCampoModificatoInPostazione350.Ruolo
                p_as_String_Ritorno = My.Resources.Ruolo & " " & My.Resources.Da & " " & p_as_String_Inizio
                p_as_String_Ritorno &= StringaVecchia & p_as_String_Ponte & StringaNuova & p_as_String_Fine

        End Select

        ' Returns "" when CodiceCampoModificato matched none of the cases above.
        Return p_as_String_Ritorno
    End Function

End Class
