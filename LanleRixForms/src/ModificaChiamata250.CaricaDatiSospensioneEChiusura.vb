' Loads the suspension details and the closure details of the call identified by
' SIDOrganizzazione, AnnoRiferimento and NumeroChiamata, shows them in labels, and fills the
' matching type combo box. Both methods follow the same path. They open one connection, then try
' the history table and three views in a fixed order until a query executes. They read the first
' row into class-level fields, query the closed-calls view when the working source returned no
' row, and then list the organization's types with the recorded one selected. When no source
' executes, or the closed-view lookup finds no row, the shared fields keep the values they already
' had.
Imports LanleRix.Spooler
Imports LanleRix.Chiamate
Imports LanleRix.Forms.ModuloFunzioni
Imports DormeNix.Metadata
Imports LanleRix.StoredProcedures
Imports LanleRix.IconeHardware
Imports LanleRix.ImageControls
Imports DormeNix.RemoteMethods
Imports LanleRix.Tags
Imports LanleRix.ModuliStampa
Imports System.Data.SqlClient
Partial Public Class ModificaChiamata250
    Inherits System.Windows.Forms.UserControl

#Region " Variabili private "

    ' -> Proprieta' di connessione al database

    ' -> Oggetto che gestisce tutte le icone del sistema

#End Region

#Region " Variabili interne "

#End Region

    ''' <summary>
    ''' Fills the suspension labels and ImageComboTipiSospensione for the current call.
    ''' SIDSospensione picks the selected combo item, so the history read must run before the combo
    ''' is built. If the connection cannot be opened, the method ends after re-enabling
    ''' ButtonSospendiChiamata and leaves the labels and combo untouched.
    ''' </summary>
    Public Sub CaricaDatiSospensioneChiamata()

        Dim SQLConnection1 As SqlConnection
        Dim SQLCommand1 As SqlCommand
        ' Starts as Nothing so the Finally block can tell whether any reader was ever created
        ' before closing it.
        Dim SQLDataReader1 As SqlDataReader = Nothing

        ' Set only when Open fails; it gates all the work below.
        Dim Errore As Boolean
        ' Set by a failed ExecuteReader and cleared before each new attempt; it decides whether
        ' the next source in the chain is tried.
        Dim ErroreDiLettura As Boolean

        Dim CodiceSQL1 As String = ""
        Dim CodiceSQL2 As String = ""
        Dim CodiceSQL3 As String = ""
        Dim CodiceSQL4 As String = ""
        Dim CodiceSQL5 As String = ""

        ' Becomes True only when the chain has fallen through to the closed-calls view, so an
        ' empty result from that view does not trigger a second, identical query.
        Dim RecordTrovato As Boolean = False
        ' Requests the closed-calls lookup when a source other than the closed view executed but
        ' returned no row.
        Dim CercaNelleChiuse As Boolean = False


        '##################################################
        '##                                              ##
        '##   Interdizioni sui tasti                     ##
        '##                                              ##
        '##################################################

        ButtonSospendiChiamata.Enabled = True ' -> Se era stato disabilitato in  precedenza


        '##################################################
        '##                                              ##
        '##   Apertura connessione database              ##
        '##                                              ##
        '##################################################

        SQLConnection1 = New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDataBase_internal))

        ' A failed Open is caught and only recorded, so the caller gets no exception and sees no
        ' change on screen.
        Try
            SQLConnection1.Open()
        Catch Ex As Exception
            Errore = True
            Dim Errore_ As String = Ex.Message
        End Try

        If Not Errore Then
            ' Everything after a successful Open runs inside this Try, so the Finally closes
            ' reader and connection even when a Get call below throws.
            Try


            '##################################################
            '##                                              ##
            '##   Estrae i dati per la sospensione           ##
            '##   se la chiamata e' presente nella tabella  ##
            '##   storico                                    ##
            '##                                              ##
            '##################################################

            CodiceSQL2 = "Select DataSospensione,"
            ' suser_sname turns the stored operator SID into a SQL Server login name. The reader
            ' below indexes columns by position, so this column order (date, login, SID, notes)
            ' must be kept in all four queries.
            CodiceSQL2 += " suser_sname(SIDOperatoreSospensione) as LoginOperatoreSospensione,"
            CodiceSQL2 += " SIDSospensione, NoteSospensione"
            CodiceSQL2 += " from StoricoChiamate"
            ' The organization GUID is embedded in quotes, while year and number are appended as
            ' their text form without quotes.
            CodiceSQL2 &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
            CodiceSQL2 &= "   and AnnoRiferimento = " & AnnoRiferimento
            CodiceSQL2 &= "   and NumeroChiamata = " & NumeroChiamata


            ' Same columns, but read from a view, so the one reading block below serves whichever
            ' source succeeds.
            CodiceSQL3 = "Select DataSospensione,"
            CodiceSQL3 += " suser_sname(SIDOperatoreSospensione) as LoginOperatoreSospensione,"
            CodiceSQL3 += " SIDSospensione, NoteSospensione"
            CodiceSQL3 += " from VWStoricoChiamateNonAssegnateEAssegnateAMe"
            CodiceSQL3 &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
            CodiceSQL3 &= "   and AnnoRiferimento = " & AnnoRiferimento
            CodiceSQL3 &= "   and NumeroChiamata = " & NumeroChiamata

            CodiceSQL4 = "Select DataSospensione,"
            CodiceSQL4 += " suser_sname(SIDOperatoreSospensione) as LoginOperatoreSospensione,"
            CodiceSQL4 += " SIDSospensione, NoteSospensione"
            CodiceSQL4 += " from VWStoricoChiamateAssegnateAMe"
            CodiceSQL4 &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
            CodiceSQL4 &= "   and AnnoRiferimento = " & AnnoRiferimento
            CodiceSQL4 &= "   and NumeroChiamata = " & NumeroChiamata

            ' CodiceSQL5 targets the closed-calls view and is used twice: as the last link of the
            ' chain and by the recovery lookup further down.
            CodiceSQL5 = "Select DataSospensione,"
            CodiceSQL5 += " suser_sname(SIDOperatoreSospensione) as LoginOperatoreSospensione,"
            CodiceSQL5 += " SIDSospensione, NoteSospensione"
            CodiceSQL5 += " from VWStoricoChiamateChiuse"
            CodiceSQL5 &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
            CodiceSQL5 &= "   and AnnoRiferimento = " & AnnoRiferimento
            CodiceSQL5 &= "   and NumeroChiamata = " & NumeroChiamata


            SQLCommand1 = New SqlCommand(CodiceSQL2, SQLConnection1)

            ' Only an exception moves the chain on; a query that executes but returns no row stops
            ' the chain here.
            Try
                SQLDataReader1 = SQLCommand1.ExecuteReader()
            Catch Ex As Exception
                ErroreDiLettura = True
                Dim Errore_ As String = Ex.Message
            End Try

            ' Example: StoricoChiamate throws, and VWStoricoChiamateNonAssegnateEAssegnateAMe
            ' executes with no row. RecordTrovato stays False, so CercaNelleChiuse later re-runs
            ' CodiceSQL5 against the closed view.
            If ErroreDiLettura Then
                ErroreDiLettura = False
                SQLCommand1 = New SqlCommand(CodiceSQL3, SQLConnection1)
                Try
                    SQLDataReader1 = SQLCommand1.ExecuteReader()
                Catch Ex As Exception
                    ErroreDiLettura = True
                    Dim Errore_ As String = Ex.Message
                End Try
                If ErroreDiLettura Then
                    ErroreDiLettura = False
                    SQLCommand1 = New SqlCommand(CodiceSQL4, SQLConnection1)
                    Try
                        SQLDataReader1 = SQLCommand1.ExecuteReader()
                    Catch Ex As Exception
                        ErroreDiLettura = True
                        Dim Errore_ As String = Ex.Message
                    End Try
                    If ErroreDiLettura Then
                        ErroreDiLettura = False
                        ' Marked before the closed-view query, so an empty result from it is taken
                        ' as final and not queried again.
                        RecordTrovato = True
                        SQLCommand1 = New SqlCommand(CodiceSQL5, SQLConnection1)
                        Try
                            SQLDataReader1 = SQLCommand1.ExecuteReader()
                        Catch Ex As Exception
                            ErroreDiLettura = True
                            Dim Errore_ As String = Ex.Message
                        End Try

                    End If
                End If
            End If

            ' ErroreDiLettura still True here means all four queries threw; the fields then keep
            ' their previous values and only the labels and combo are refreshed.
            If Not ErroreDiLettura Then

                With SQLDataReader1

                    '##################################################
                    '##                                              ##
                    '##   Legge dallo storico i dati relativi alla   ##
                    '##   sospensione della chiamata                 ##
                    '##                                              ##
                    '##################################################

                    If .HasRows Then


                        ' Only the first row is consumed; any further matching rows are ignored.
                        .Read()

                        ' A NULL or non-date value makes GetDateTime throw; it is mapped to
                        ' DATA_DUMMY, which everything below treats as 'no suspension'.
                        Try
                            DataSospensione = .GetDateTime(0)
                        Catch Ex As Exception
                            DataSospensione = DATA_DUMMY
                        End Try

                        If DataSospensione <> DATA_DUMMY Then

                            Try
                                ' suser_sname yields NULL when the SID has no login, and GetString
                                ' then throws; the placeholder shows instead.
                                LoginOperatoreSospensione = Trim(.GetString(1))
                            Catch Ex As Exception
                                LoginOperatoreSospensione = "---\---"
                            End Try

                            ' The GUID read is not guarded. Whenever the date is set,
                            ' SIDSospensione must be non-NULL (a NULL note reads as ""), or the
                            ' exception leaves this method once the Finally below has closed
                            ' reader and connection.
                            SIDSospensione = .GetGuid(2)

                            ' IsDBNull is checked first because GetString throws on NULL.
                            NoteSospensione = If(.IsDBNull(3), "", Trim(.GetString(3)))

                        Else

                            ' No suspension date, so every suspension field is reset.
                            ' SIDSospensione becomes GUID_NULLO here, while the closed-view branch
                            ' below uses GUID_SISTEMA, so the combo item selected later depends on
                            ' which branch ran.
                            LoginOperatoreSospensione = ""
                            DataSospensione = DATA_DUMMY
                            SIDSospensione = GUID_NULLO
                            NoteSospensione = ""


                        End If

                    Else

                        '##################################################
                        '##                                              ##
                        '##   L'entita' ha sbagliato unita' operativa    ##
                        '##                                              ##
                        '##################################################

                        If Not RecordTrovato Then

                            ' Reached when the source that executed is not the closed view, so
                            ' that view has not yet been asked.
                            CercaNelleChiuse = True

                        End If

                    End If


                    ' The reader must be closed before any other command runs on this connection;
                    ' without MARS a SqlConnection allows only one open reader, and the next
                    ' ExecuteReader would throw.
                    .Close()

                End With


                '##################################################
                '##                                              ##
                '##   RECOVERY del problema, verra' indagato     ##
                '##                                              ##
                '##################################################

                If CercaNelleChiuse Then

                    ' Reset so that only the outcome of the closed-view query decides whether its
                    ' reader is read.
                    ErroreDiLettura = False

                    ' -> Bonifica l'entita'

                    SQLCommand1 = New SqlCommand(CodiceSQL5, SQLConnection1)


                    Try
                        ' If this query throws or returns no row, the suspension fields keep
                        ' whatever values they held before the call.
                        SQLDataReader1 = SQLCommand1.ExecuteReader()
                    Catch Ex As Exception
                        ErroreDiLettura = True
                        Dim Errore_ As String = Ex.Message
                    End Try

                    If Not ErroreDiLettura Then

                        With SQLDataReader1


                            '##################################################
                            '##                                              ##
                            '##   la chiamata e' chiusa...                   ##
                            '##                                              ##
                            '##################################################

                            If .HasRows Then

                                .Read()

                                Try
                                    ' Same reading rules as the first read: a NULL date becomes
                                    ' DATA_DUMMY and leads to the reset branch.
                                    DataSospensione = .GetDateTime(0)
                                Catch Ex As Exception
                                    DataSospensione = DATA_DUMMY
                                End Try

                                If DataSospensione <> DATA_DUMMY Then

                                    Try
                                        LoginOperatoreSospensione = Trim(.GetString(1))
                                    Catch Ex As Exception
                                        LoginOperatoreSospensione = "---\---"
                                    End Try

                                    ' Unguarded like the first read: a set date with a NULL SID
                                    ' throws out through the Finally.
                                    SIDSospensione = .GetGuid(2)

                                    NoteSospensione = If(.IsDBNull(3), "", Trim(.GetString(3)))

                                Else

                                    LoginOperatoreSospensione = ""
                                    DataSospensione = DATA_DUMMY
                                    ' GUID_SISTEMA makes the combo select its first item, the
                                    ' administrative suspension, because that item is tagged with
                                    ' the same GUID.
                                    SIDSospensione = GUID_SISTEMA
                                    NoteSospensione = ""


                                End If


                            End If


                            ' Closed here for the same one-open-reader reason, before the types
                            ' query runs.
                            .Close()

                        End With

                    End If

                End If

            Else   ' -> Se l'entita' non e' nello storico

                '##################################################
                '##                                              ##
                '##   Fallito il primo tentativo di lettura      ##
                '##   dalla  tabella StoricoChiamate             ##
                '##                                              ##
                '##################################################

            End If

            '##################################################
            '##                                              ##
            '##   Legge le altre info (solo se non e'        ##
            '##   elettrificato!)                            ##
            '##                                              ##
            '##################################################

            If DataSospensione <> DATA_DUMMY Then

                ' Labels are filled only for a real date; DATA_DUMMY clears all three instead.
                LabelOperatoreSospensione2.Text = LoginOperatoreSospensione
                ' The date is shown with the long date-time format held by
                ' FormatoDataOraLunga_internal.
                LabelDataSospensione2.Text = Format(DataSospensione, FormatoDataOraLunga_internal)
                LabelNoteSospensione2.Text = NoteSospensione

            Else

                LabelOperatoreSospensione2.Text = ""
                LabelDataSospensione2.Text = ""
                LabelNoteSospensione2.Text = ""

            End If

            ' Cleared so that a failure in the history reads does not count against the types
            ' query.
            ErroreDiLettura = False

            ' IndexItem always equals the combo position of the next item added, which lets a
            ' matching tag become SelectedIndex directly.
            Dim IndexItem As Integer = 0
            Dim SIDSospensioneLetta As Guid

            ' Emptied first so that repeated calls rebuild the list rather than append to it.
            ImageComboTipiSospensione.Clear()
            Dim NuovoImageComboItem As New ImageControlItem
            NuovoImageComboItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_SOSPENSIONE)
            NuovoImageComboItem.Text = My.Resources.Sospensione_amministrativa
            ' The system entry always sits at index 0, tagged GUID_SISTEMA, ahead of the database
            ' types.
            NuovoImageComboItem.Tag = GUID_SISTEMA
            ImageComboTipiSospensione.AddItem(NuovoImageComboItem)

            ' If no tag matches SIDSospensione, no line here sets SelectedIndex.
            If SIDSospensione = GUID_SISTEMA Then
                ImageComboTipiSospensione.SelectedIndex = IndexItem
            End If
            IndexItem += 1

            CodiceSQL1 = "Select SIDSospensione, DescrizioneSospensione"
            CodiceSQL1 += " from TipiSospensione"
            CodiceSQL1 &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
            ' GUID_SISTEMA is excluded so the system entry added above is not listed a second
            ' time.
            CodiceSQL1 &= "   and SIDSospensione <> '" & GUID_SISTEMA.ToString & "'"
            ' Ordered by description, so the combo lists the types alphabetically after the system
            ' entry.
            CodiceSQL1 += " order by DescrizioneSospensione"

            SQLCommand1 = New SqlCommand(CodiceSQL1, SQLConnection1)
            Try
                SQLDataReader1 = SQLCommand1.ExecuteReader()
            Catch Ex As Exception
                ErroreDiLettura = True
                Dim Errore_ As String = Ex.Message
            End Try

            If Not ErroreDiLettura Then
                With SQLDataReader1

                    If .HasRows Then
                        While .Read()
                            SIDSospensioneLetta = .GetGuid(0)
                            DescrizioneSospensione = Trim(.GetString(1))

                            NuovoImageComboItem = New ImageControlItem
                            NuovoImageComboItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_SOSPENSIONE)
                            NuovoImageComboItem.Text = DescrizioneSospensione
                            NuovoImageComboItem.Tag = SIDSospensioneLetta
                            ImageComboTipiSospensione.AddItem(NuovoImageComboItem)

                            ' Example: if SIDSospensione equals the tag of the second row read,
                            ' IndexItem is 2 at that point (system entry 0, first row 1), so item
                            ' 2 is selected.
                            If SIDSospensioneLetta = SIDSospensione Then
                                ImageComboTipiSospensione.SelectedIndex = IndexItem
                            End If
                            IndexItem += 1

                        End While
                    End If

                    .Close()
                End With
            Else
                ' When the types cannot be read, the combo is replaced by one 'access denied'
                ' entry tagged with the current SIDSospensione, and the suspend button is
                ' disabled.
                ImageComboTipiSospensione.Clear()
                NuovoImageComboItem = New ImageControlItem
                NuovoImageComboItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_SOSPENSIONE_VIETATA)
                NuovoImageComboItem.Text = My.Resources.ACCESSO_NEGATO
                NuovoImageComboItem.Tag = SIDSospensione
                ImageComboTipiSospensione.AddItem(NuovoImageComboItem)
                ImageComboTipiSospensione.SelectedIndex = 0
                ButtonSospendiChiamata.Enabled = False
            End If

            '##################################################
            '##                                              ##
            '##   Chiude la connessione                      ##
            '##                                              ##
            '##################################################

            Finally
                ' Readers closed earlier are closed again here; SqlDataReader.Close does nothing
                ' on a reader that is already closed.
                If SQLDataReader1 IsNot Nothing Then SQLDataReader1.Close()
                SQLConnection1.Close()
            End Try

        End If

    End Sub

    ''' <summary>
    ''' Fills the closure labels and ImageComboTipiRiparazione for the current call, following the
    ''' same source chain and recovery as CaricaDatiSospensioneChiamata. It reads DataChiusura, the
    ''' closing operator's login, SIDRiparazione and NoteRiparazione. If Open fails, only
    ''' ButtonChiudiChiamata is re-enabled and nothing else changes.
    ''' </summary>
    Public Sub CaricaDatiChiusuraChiamata()

        Dim SQLConnection1 As SqlConnection
        Dim SQLCommand1 As SqlCommand
        Dim SQLDataReader1 As SqlDataReader = Nothing

        ' True only when Open fails; it skips all database and UI work.
        Dim Errore As Boolean
        Dim ErroreDiLettura As Boolean

        Dim CodiceSQL1 As String = ""
        Dim CodiceSQL2 As String = ""
        Dim CodiceSQL3 As String = ""
        Dim CodiceSQL4 As String = ""
        Dim CodiceSQL5 As String = ""

        ' Set once the chain reaches the closed-calls view, so an empty result there is not
        ' queried a second time.
        Dim RecordTrovato As Boolean = False
        Dim CercaNelleChiuse As Boolean = False

        '##################################################
        '##                                              ##
        '##   Interdizioni sui tasti                     ##
        '##                                              ##
        '##################################################


        ButtonChiudiChiamata.Enabled = True


        '##################################################
        '##                                              ##
        '##   Apertura connessione database              ##
        '##                                              ##
        '##################################################

        SQLConnection1 = New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDataBase_internal))

        Try
            ' A failed Open is swallowed, so the caller gets no exception.
            SQLConnection1.Open()
        Catch Ex As Exception
            Errore = True
            Dim Errore_ As String = Ex.Message
        End Try

        If Not Errore Then
            ' The Finally attached here closes reader and connection on every exit once Open has
            ' succeeded, including a throw from GetGuid.
            Try

            '#################################################################################
            '                                                                                '
            '   Parte 2.   Legge dallo storico la chiusura della chiamata                    '
            '                                                                                '
            '#################################################################################

            CodiceSQL2 = "Select DataChiusura, suser_sname(SIDOperatoreChiusura) as LoginOperatoreChiusura,"
            ' Columns are read by position (0 date, 1 login, 2 repair SID, 3 notes), so every
            ' query must keep this order.
            CodiceSQL2 += " SIDRiparazione, NoteRiparazione"
            CodiceSQL2 += " from StoricoChiamate"
            CodiceSQL2 &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
            CodiceSQL2 &= "   and AnnoRiferimento = " & AnnoRiferimento
            CodiceSQL2 &= "   and NumeroChiamata = " & NumeroChiamata


            CodiceSQL3 = "Select DataChiusura, suser_sname(SIDOperatoreChiusura) as LoginOperatoreChiusura,"
            CodiceSQL3 += " SIDRiparazione, NoteRiparazione"
            CodiceSQL3 += " from VWStoricoChiamateNonAssegnateEAssegnateAMe"
            CodiceSQL3 &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
            CodiceSQL3 &= "   and AnnoRiferimento = " & AnnoRiferimento
            CodiceSQL3 &= "   and NumeroChiamata = " & NumeroChiamata

            CodiceSQL4 = "Select DataChiusura, suser_sname(SIDOperatoreChiusura) as LoginOperatoreChiusura,"
            CodiceSQL4 += " SIDRiparazione, NoteRiparazione"
            CodiceSQL4 += " from VWStoricoChiamateAssegnateAMe"
            CodiceSQL4 &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
            CodiceSQL4 &= "   and AnnoRiferimento = " & AnnoRiferimento
            CodiceSQL4 &= "   and NumeroChiamata = " & NumeroChiamata

            CodiceSQL5 = "Select DataChiusura, suser_sname(SIDOperatoreChiusura) as LoginOperatoreChiusura,"
            CodiceSQL5 += " SIDRiparazione, NoteRiparazione"
            ' CodiceSQL5 serves as both the last fallback and the recovery lookup.
            CodiceSQL5 += " from VWStoricoChiamateChiuse"
            CodiceSQL5 &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
            CodiceSQL5 &= "   and AnnoRiferimento = " & AnnoRiferimento
            CodiceSQL5 &= "   and NumeroChiamata = " & NumeroChiamata

            SQLCommand1 = New SqlCommand(CodiceSQL2, SQLConnection1)

            Try
                ' The chain advances only on an exception; an empty result from StoricoChiamate
                ' ends it.
                SQLDataReader1 = SQLCommand1.ExecuteReader()
            Catch Ex As Exception
                ErroreDiLettura = True
                Dim Errore_ As String = Ex.Message
            End Try

            If ErroreDiLettura Then
                ErroreDiLettura = False
                SQLCommand1 = New SqlCommand(CodiceSQL3, SQLConnection1)
                Try
                    SQLDataReader1 = SQLCommand1.ExecuteReader()
                Catch Ex As Exception
                    ErroreDiLettura = True
                    Dim Errore_ As String = Ex.Message
                End Try
                If ErroreDiLettura Then
                    ErroreDiLettura = False
                    SQLCommand1 = New SqlCommand(CodiceSQL4, SQLConnection1)
                    Try
                        SQLDataReader1 = SQLCommand1.ExecuteReader()
                    Catch Ex As Exception
                        ErroreDiLettura = True
                        Dim Errore_ As String = Ex.Message
                    End Try
                    If ErroreDiLettura Then
                        ErroreDiLettura = False
                        ' Marked before the last query so an empty closed view is not queried
                        ' again by the recovery step.
                        RecordTrovato = True
                        SQLCommand1 = New SqlCommand(CodiceSQL5, SQLConnection1)
                        Try
                            SQLDataReader1 = SQLCommand1.ExecuteReader()
                        Catch Ex As Exception
                            ErroreDiLettura = True
                            Dim Errore_ As String = Ex.Message
                        End Try

                    End If
                End If
            End If

            ' If all four queries threw, the closure fields keep their earlier values and the
            ' labels reflect those.
            If Not ErroreDiLettura Then

                With SQLDataReader1

                    If .HasRows Then

                        '##################################################
                        '   Legge dallo storico i dati relativi alla     '
                        '   chiusura della chiamata                      '
                        '##################################################

                        .Read()

                        Try
                            ' A NULL date throws and becomes DATA_DUMMY, meaning 'not closed' for
                            ' the code below.
                            DataChiusura = .GetDateTime(0)
                        Catch Ex As Exception
                            DataChiusura = DATA_DUMMY
                        End Try

                        If DataChiusura <> DATA_DUMMY Then

                            Try
                                ' Falls back to the placeholder when the login is NULL or cannot
                                ' be read as a string.
                                LoginOperatoreChiusura = Trim(.GetString(1))
                            Catch Ex As Exception
                                LoginOperatoreChiusura = "---\---"
                            End Try

                            ' The GUID read is not guarded. When the date is set,
                            ' SIDRiparazione must be non-NULL (a NULL note reads as ""), or the
                            ' exception leaves this method once the Finally below has closed
                            ' reader and connection.
                            SIDRiparazione = .GetGuid(2)

                            ' NULL notes read as an empty string.
                            NoteRiparazione = If(.IsDBNull(3), "", Trim(.GetString(3)))

                        Else

                            ' Unlike the suspension method, the reset uses GUID_SISTEMA here, so a
                            ' call without a closure date selects the 'repair not defined' entry
                            ' at index 0.
                            LoginOperatoreChiusura = ""
                            DataChiusura = DATA_DUMMY
                            SIDRiparazione = GUID_SISTEMA
                            NoteRiparazione = ""


                        End If

                    Else

                        '##################################################
                        '   L'entita' ha sbagliato unita' operativa      '
                        '##################################################

                        If Not RecordTrovato Then

                            ' Only a source other than the closed view can get here, so that view
                            ' is asked next.
                            CercaNelleChiuse = True

                        End If

                    End If


                    ' Closed before another command runs on the same connection, which allows one
                    ' open reader without MARS.
                    .Close()

                End With

                If CercaNelleChiuse Then

                    ' Cleared so that only this query's outcome decides whether its reader is
                    ' read.
                    ErroreDiLettura = False

                    ' -> Bonifica l'entita'

                    SQLCommand1 = New SqlCommand(CodiceSQL5, SQLConnection1)

                    Try
                        ' If this throws or finds no row, the closure fields keep their previous
                        ' values.
                        SQLDataReader1 = SQLCommand1.ExecuteReader()
                    Catch Ex As Exception
                        ErroreDiLettura = True
                        Dim Errore_ As String = Ex.Message
                    End Try


                    If Not ErroreDiLettura Then

                        With SQLDataReader1

                            ' la chiamata e' chiusa...

                            If .HasRows Then

                                .Read()

                                Try
                                    DataChiusura = .GetDateTime(0)
                                Catch Ex As Exception
                                    DataChiusura = DATA_DUMMY
                                End Try

                                If DataChiusura <> DATA_DUMMY Then

                                    Try
                                        LoginOperatoreChiusura = Trim(.GetString(1))
                                    Catch Ex As Exception
                                        LoginOperatoreChiusura = "---\---"
                                    End Try

                                    ' Same unguarded read as the first one: a set date with a NULL
                                    ' SID throws out of the method.
                                    SIDRiparazione = .GetGuid(2)

                                    NoteRiparazione = If(.IsDBNull(3), "", Trim(.GetString(3)))

                                Else

                                    LoginOperatoreChiusura = ""
                                    DataChiusura = DATA_DUMMY
                                    ' GUID_SISTEMA selects the system entry in the combo built
                                    ' below.
                                    SIDRiparazione = GUID_SISTEMA
                                    NoteRiparazione = ""

                                End If


                            End If


                            ' Closed before the repair types query reuses the connection.
                            .Close()

                        End With

                    End If

                End If


                '##################################################

            Else

                '   Fallito il primo tentativo di lettura
                '   dalla  tabella StoricoChiamate

            End If


            '##################################################
            '   Legge le altre info (solo se non e'        '
            '   elettrificato!)                            '
            '##################################################

            If DataChiusura <> DATA_DUMMY Then

                ' Labels are filled only for a real closure date; otherwise all three are cleared.
                LabelOperatoreChiusura2.Text = LoginOperatoreChiusura
                LabelDataChiusura2.Text = Format(DataChiusura, FormatoDataOraLunga_internal)
                LabelNoteRiparazione2.Text = NoteRiparazione

            Else

                LabelOperatoreChiusura2.Text = ""
                LabelDataChiusura2.Text = ""
                LabelNoteRiparazione2.Text = ""

            End If

            ' Cleared so that earlier read failures do not affect the repair types query.
            ErroreDiLettura = False

            ' IndexItem follows the combo position of each item added, starting with the system
            ' entry at 0.
            Dim IndexItem As Integer = 0
            Dim SIDRiparazioneLetta As Guid

            ' Cleared so that each call rebuilds the list from scratch.
            ImageComboTipiRiparazione.Clear()
            Dim NuovoImageComboItem As New ImageControlItem
            NuovoImageComboItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_RIPARAZIONE)
            NuovoImageComboItem.Text = My.Resources.Riparazione_non_definita
            NuovoImageComboItem.Tag = GUID_SISTEMA
            ImageComboTipiRiparazione.AddItem(NuovoImageComboItem)

            ' Selected whenever no closure was recorded, because both reset branches set
            ' SIDRiparazione to GUID_SISTEMA.
            If SIDRiparazione = GUID_SISTEMA Then
                ImageComboTipiRiparazione.SelectedIndex = IndexItem
            End If
            IndexItem += 1

            CodiceSQL1 = "Select SIDRiparazione, DescrizioneRiparazione"
            CodiceSQL1 += " from TipiRiparazione"
            CodiceSQL1 &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
            ' Excludes the system GUID so the 'not defined' entry does not appear twice.
            CodiceSQL1 &= "   and SIDRiparazione <> '" & GUID_SISTEMA.ToString & "'"
            CodiceSQL1 += " order by DescrizioneRiparazione"

            SQLCommand1 = New SqlCommand(CodiceSQL1, SQLConnection1)
            Try
                SQLDataReader1 = SQLCommand1.ExecuteReader()
            Catch Ex As Exception
                ErroreDiLettura = True
                Dim Errore_ As String = Ex.Message
            End Try

            If Not ErroreDiLettura Then
                With SQLDataReader1

                    If .HasRows Then
                        While .Read()
                            SIDRiparazioneLetta = .GetGuid(0)
                            DescrizioneRiparazione = Trim(.GetString(1))

                            NuovoImageComboItem = New ImageControlItem
                            NuovoImageComboItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_RIPARAZIONE)
                            NuovoImageComboItem.Text = DescrizioneRiparazione
                            NuovoImageComboItem.Tag = SIDRiparazioneLetta
                            ImageComboTipiRiparazione.AddItem(NuovoImageComboItem)

                            ' The item whose tag equals SIDRiparazione becomes selected; with no
                            ' match, none of the database items is selected.
                            If SIDRiparazioneLetta = SIDRiparazione Then
                                ImageComboTipiRiparazione.SelectedIndex = IndexItem
                            End If
                            IndexItem += 1

                        End While
                    End If

                    .Close()
                End With
            Else
                ' On a failed types query the combo shows a single 'access denied' entry tagged
                ' with the current SIDRiparazione, and closing the call is disabled.
                ImageComboTipiRiparazione.Clear()
                NuovoImageComboItem = New ImageControlItem
                NuovoImageComboItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_RIPARAZIONE_VIETATA)
                NuovoImageComboItem.Text = My.Resources.ACCESSO_NEGATO
                NuovoImageComboItem.Tag = SIDRiparazione
                ImageComboTipiRiparazione.AddItem(NuovoImageComboItem)
                ImageComboTipiRiparazione.SelectedIndex = 0
                ButtonChiudiChiamata.Enabled = False
            End If


            Finally
                ' Closes whichever reader was assigned last, then the connection.
                If SQLDataReader1 IsNot Nothing Then SQLDataReader1.Close()
                SQLConnection1.Close()
            End Try

            '##################################################

        End If

    End Sub

End Class
