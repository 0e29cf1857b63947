' Fills the form's WS_*_internal fields with the data of one postazione, read from the Postazioni
' table for the current organization, in four variants whose SELECT lists grow from 8 columns
' (250) to 10 (300), 15 (301) and 25 (302). Each variant first compares WS_SIDPostazione_internal
' with GUID_POSTAZIONE_CARICO and GUID_POSTAZIONE_SCARICO, and answers those two cases without
' opening a connection. Otherwise it builds a connection string through an SP object from
' NomeServer_internal, NomeDatabase_internal and ConnectionTimeOut_internal, runs a parameterized
' query and copies the first row into the fields by column position. Failures to open or to
' execute are not thrown: their message is written into the text fields, and a missing row writes
' the postazione GUID there instead. Nothing is returned, so WS_SIDPostazione_internal and
' SIDOrganizzazione_internal must be set before the call and callers read the fields afterwards.
Imports LanleRix.ModuliComuni
Imports LanleRix.ModuliStampa.FunzioniDiStampa
Imports LanleRix.StoredProcedures
Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports System.Drawing.Drawing2D
Imports System.Windows.Forms

Partial Public Class FormAnteprimaDiStampa
    Inherits System.Windows.Forms.Form

    ',------------------------------------------------------------------------------------------
    ', SQL Server
    ',------------------------------------------------------------------------------------------

    ',------------------------------------------------------------------------------------------
    ', Dati della Postazione
    ',------------------------------------------------------------------------------------------
    '
    '
    '
    '
    '

    Public Sub RecuperaDatiInizialiModuloDiTipoPostazione250()
        ',------------------------------------------------------------------------------------------
        ', LanleRix
        ',------------------------------------------------------------------------------------------
        Dim _SP As SP

        ',------------------------------------------------------------------------------------------
        ', Generico
        ',------------------------------------------------------------------------------------------
        Dim CNDB As SqlConnection
        ' CMDB and RRDB are assigned only in the database branch; in the Carico and Scarico
        ' branches they stay unused and no connection object is created.
        Dim CMDB As SqlCommand
        Dim RRDB As SqlDataReader
        ' _Errore carries an Open or ExecuteReader failure forward so that later steps are skipped
        ' by If tests instead of by exceptions; it starts False on every call.
        Dim _Errore As Boolean
        Dim _SQL As String
        ' _i is the running column ordinal: it starts at 0 before the first read and is
        ' incremented once per field, so it must stay in step with the column order of the SELECT
        ' text.
        Dim _i As Integer
        ' MiaGuid is a copy of WS_SIDPostazione_internal used only for the two special-case
        ' comparisons below; the query parameter reads the field directly.
        Dim MiaGuid As Guid
        ' _DescrizioneErrore keeps the exception message; on failure it becomes the visible text
        ' of every text field instead of an error dialog.
        Dim _DescrizioneErrore As String
        '
        _Errore = False
        ' RRDB starts as Nothing so that, if ExecuteReader throws, the variable is still defined
        ' and the reader block is skipped by the _Errore test rather than used.
        RRDB = Nothing
        _SQL = ""
        _DescrizioneErrore = ""

        ',------------------------------------------------------------------------------------------
        ', Crea l'oggetto SP
        ',------------------------------------------------------------------------------------------
        _SP = New SP(ConnectionTimeOut_internal)

        ',------------------------------------------------------------------------------------------
        ', Seleziona i Dati
        ',------------------------------------------------------------------------------------------
        MiaGuid = WS_SIDPostazione_internal
        '
        If MiaGuid = GUID_POSTAZIONE_CARICO Then
            ' For the Carico postazione each location level from area to room becomes GUID_SISTEMA
            ' and the description comes from the Carico resource string; phone and e-mail are
            ' emptied, so no error text or GUID text can appear on this path.
            WS_SIDArea_internal = GUID_SISTEMA
            WS_SIDSito_internal = GUID_SISTEMA
            WS_SIDBuilding_internal = GUID_SISTEMA
            WS_SIDPiano_internal = GUID_SISTEMA
            WS_SIDRoom_internal = GUID_SISTEMA
            WS_DescrizionePostazione_internal = My.Resources.Carico
            WS_Telefono_internal = ""
            WS_eMail_internal = ""
        ElseIf MiaGuid = GUID_POSTAZIONE_SCARICO Then
            ' Scarico is handled exactly like Carico; only the resource string used for the
            ' description differs.
            WS_SIDArea_internal = GUID_SISTEMA
            WS_SIDSito_internal = GUID_SISTEMA
            WS_SIDBuilding_internal = GUID_SISTEMA
            WS_SIDPiano_internal = GUID_SISTEMA
            WS_SIDRoom_internal = GUID_SISTEMA
            WS_DescrizionePostazione_internal = My.Resources.Scarico
            WS_Telefono_internal = ""
            WS_eMail_internal = ""
        Else
            ' The SP object built with ConnectionTimeOut_internal is used only to produce this
            ' connection string for the configured server and database.
            CNDB = New SqlConnection(_SP.StringaConnessione(NomeServer_internal, NomeDatabase_internal))

            ' Open is wrapped so that an unreachable server or a refused login turns into a
            ' message in _DescrizioneErrore instead of an exception leaving the Sub.
            Try
                CNDB.Open()
            Catch ex As Exception
                _Errore = True
                _DescrizioneErrore = ex.Message
            End Try

            If Not _Errore Then
                ' Column order here fixes the ordinals read below: 0 to 4 are the five location
                ' GUIDs, 5 the description, 6 the phone and 7 the e-mail, 8 columns in all.
                _SQL = "Select SIDArea, SIDSito, SIDBuilding, SIDPiano, SIDRoom, DescrizionePostazione, Telefono, EMail"
                _SQL &= " from Postazioni"
                ' Both filters are parameters, so the lookup is scoped to the organization and the
                ' postazione GUID is never concatenated into the SQL text.
                _SQL &= " where SIDOrganizzazione = @SIDOrganizzazione"
                _SQL &= "   and SIDPostazione = @SIDPostazione"
                '
                CMDB = New SqlCommand(_SQL, CNDB)
                CMDB.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione_internal)
                ' WS_SIDPostazione_internal is a Guid, so AddWithValue infers a uniqueidentifier
                ' parameter for the comparison with SIDPostazione.
                CMDB.Parameters.AddWithValue("@SIDPostazione", WS_SIDPostazione_internal)

                ' A query that fails on the server, such as one naming a column the table lacks,
                ' is caught the same way as a failed Open and reported through the text fields.
                Try
                    RRDB = CMDB.ExecuteReader()
                Catch ex As Exception
                    _Errore = True
                    _DescrizioneErrore = ex.Message
                End Try

                If Not _Errore Then
                    ' The reader and the connection are closed in the Finally, so a GetGuid or
                    ' GetString that throws on an unexpected type or NULL still releases both
                    ' before the exception reaches the caller.
                    With RRDB
                        Try
                        ' HasRows separates a postazione that does not exist for this
                        ' organization; only the first row is read, and any further rows with the
                        ' same keys are ignored.
                        If .HasRows Then
                            .Read()
                            '
                            _i = 0
                            ' GetGuid requires each location column to hold a uniqueidentifier; a
                            ' different type or a NULL raises an exception instead of giving a
                            ' default value.
                            WS_SIDArea_internal = .GetGuid(_i)
                            _i += 1
                            WS_SIDSito_internal = .GetGuid(_i)
                            _i += 1
                            WS_SIDBuilding_internal = .GetGuid(_i)
                            _i += 1
                            WS_SIDPiano_internal = .GetGuid(_i)
                            _i += 1
                            WS_SIDRoom_internal = .GetGuid(_i)
                            _i += 1
                            ' Text values are trimmed so fixed-length or padded columns print
                            ' without trailing blanks.
                            WS_DescrizionePostazione_internal = .GetString(_i).Trim
                            _i += 1
                            WS_Telefono_internal = .GetString(_i).Trim
                            _i += 1
                            WS_eMail_internal = .GetString(_i).Trim
                        Else
                            ' With no matching row every text field shows the postazione GUID as
                            ' text, so the preview still identifies what was looked up; the five
                            ' location GUIDs keep whatever values they held before the call.
                            WS_DescrizionePostazione_internal = WS_SIDPostazione_internal.ToString
                            WS_Telefono_internal = WS_SIDPostazione_internal.ToString
                            WS_eMail_internal = WS_SIDPostazione_internal.ToString
                        End If
                        Finally
                        ' Closing the reader before the connection follows the reader's dependency
                        ' on the open connection; both run whether the reads succeeded or threw.
                        .Close()
                        CNDB.Close()
                        End Try
                    End With
                    ' RRDB is released once closed, since a closed reader cannot be read again.
                    RRDB = Nothing
                Else
                    ' When ExecuteReader failed, the message is copied into each text field while
                    ' the location GUIDs are left as they were before the call.
                    WS_DescrizionePostazione_internal = _DescrizioneErrore
                    WS_Telefono_internal = _DescrizioneErrore
                    WS_eMail_internal = _DescrizioneErrore
                End If
                ' This Close covers the path where ExecuteReader failed, because the Finally above
                ' runs only when a reader exists; on the success path it is a second Close, which
                ' SqlConnection accepts without error.
                CNDB.Close()
            Else
                ' When Open failed there is no open connection to close; the error message fans
                ' out to the text fields as on a query failure.
                WS_DescrizionePostazione_internal = _DescrizioneErrore
                WS_Telefono_internal = _DescrizioneErrore
                WS_eMail_internal = _DescrizioneErrore
            End If
        End If

        ',------------------------------------------------------------------------------------------
        ', Ritorna il risultato
        ',------------------------------------------------------------------------------------------
    End Sub

    ''' <summary>
    ''' Same flow as the 250 variant, with two more text fields: the associated domain user,
    ''' resolved on the server by suser_sname, and the postazione notes, for 10 columns.
    ''' </summary>
    Public Sub RecuperaDatiInizialiModuloDiTipoPostazione300()
        ',------------------------------------------------------------------------------------------
        ', LanleRix
        ',------------------------------------------------------------------------------------------
        Dim _SP As SP

        ',------------------------------------------------------------------------------------------
        ', Generico
        ',------------------------------------------------------------------------------------------
        Dim CNDB As SqlConnection
        Dim CMDB As SqlCommand
        Dim RRDB As SqlDataReader
        Dim _Errore As Boolean
        Dim _SQL As String
        Dim _i As Integer
        Dim MiaGuid As Guid
        Dim _DescrizioneErrore As String
        '
        _Errore = False
        RRDB = Nothing
        _SQL = ""
        _DescrizioneErrore = ""

        ',------------------------------------------------------------------------------------------
        ', Crea l'oggetto SP
        ',------------------------------------------------------------------------------------------
        _SP = New SP(ConnectionTimeOut_internal)

        ',------------------------------------------------------------------------------------------
        ', Seleziona i Dati
        ',------------------------------------------------------------------------------------------
        MiaGuid = WS_SIDPostazione_internal
        '
        If MiaGuid = GUID_POSTAZIONE_CARICO Then
            WS_SIDArea_internal = GUID_SISTEMA
            WS_SIDSito_internal = GUID_SISTEMA
            WS_SIDBuilding_internal = GUID_SISTEMA
            WS_SIDPiano_internal = GUID_SISTEMA
            WS_SIDRoom_internal = GUID_SISTEMA
            WS_DescrizionePostazione_internal = My.Resources.Carico
            ' The domain user and notes are cleared together with the contact fields, so after a
            ' special postazione every text field has a fresh value.
            WS_UtenteDominioAssociato_internal = ""
            WS_Telefono_internal = ""
            WS_eMail_internal = ""
            WS_NotePostazione_internal = ""
        ElseIf MiaGuid = GUID_POSTAZIONE_SCARICO Then
            WS_SIDArea_internal = GUID_SISTEMA
            WS_SIDSito_internal = GUID_SISTEMA
            WS_SIDBuilding_internal = GUID_SISTEMA
            WS_SIDPiano_internal = GUID_SISTEMA
            WS_SIDRoom_internal = GUID_SISTEMA
            WS_DescrizionePostazione_internal = My.Resources.Scarico
            WS_UtenteDominioAssociato_internal = ""
            WS_Telefono_internal = ""
            WS_eMail_internal = ""
            WS_NotePostazione_internal = ""
        Else
            CNDB = New SqlConnection(_SP.StringaConnessione(NomeServer_internal, NomeDatabase_internal))

            Try
                CNDB.Open()
            Catch ex As Exception
                _Errore = True
                _DescrizioneErrore = ex.Message
            End Try

            If Not _Errore Then
                _SQL = "Select SIDArea, SIDSito, SIDBuilding, SIDPiano, SIDRoom,"
                ' suser_sname turns the stored SID into a login name on the server and returns
                ' NULL when the SID matches no login known there; ordinals are 5 description, 6
                ' user, 7 phone, 8 e-mail and 9 notes.
                _SQL &= "   DescrizionePostazione, suser_sname(SIDUtenteDominioAssociato), Telefono, EMail, NotePostazione"
                _SQL &= " from Postazioni"
                _SQL &= " where SIDOrganizzazione = @SIDOrganizzazione"
                _SQL &= "   and SIDPostazione = @SIDPostazione"
                '
                CMDB = New SqlCommand(_SQL, CNDB)
                CMDB.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione_internal)
                CMDB.Parameters.AddWithValue("@SIDPostazione", WS_SIDPostazione_internal)

                Try
                    RRDB = CMDB.ExecuteReader()
                Catch ex As Exception
                    _Errore = True
                    _DescrizioneErrore = ex.Message
                End Try

                If Not _Errore Then
                    With RRDB
                        Try
                        If .HasRows Then
                            .Read()
                            '
                            _i = 0
                            WS_SIDArea_internal = .GetGuid(_i)
                            _i += 1
                            WS_SIDSito_internal = .GetGuid(_i)
                            _i += 1
                            WS_SIDBuilding_internal = .GetGuid(_i)
                            _i += 1
                            WS_SIDPiano_internal = .GetGuid(_i)
                            _i += 1
                            WS_SIDRoom_internal = .GetGuid(_i)
                            _i += 1
                            WS_DescrizionePostazione_internal = .GetString(_i).Trim
                            _i += 1
                            ' GetString throws on a NULL value; this inner Try turns that case, or
                            ' any other failure reading ordinal 6, into an empty user name while
                            ' the outer Finally still closes reader and connection.
                            Try
                                WS_UtenteDominioAssociato_internal = .GetString(_i).Trim
                            Catch ex As Exception
                                WS_UtenteDominioAssociato_internal = ""
                            End Try
                            ' _i is advanced after the inner Try whether or not the read failed,
                            ' so the phone, e-mail and notes ordinals stay aligned.
                            _i += 1
                            WS_Telefono_internal = .GetString(_i).Trim
                            _i += 1
                            WS_eMail_internal = .GetString(_i).Trim
                            _i += 1
                            ' Notes are the last column, ordinal 9; after this read _i equals the
                            ' column count minus one.
                            WS_NotePostazione_internal = .GetString(_i).Trim
                        Else
                            WS_DescrizionePostazione_internal = WS_SIDPostazione_internal.ToString
                            ' The domain-user and notes fields also receive the GUID text on a
                            ' missing row, matching the contact fields of the 250 variant.
                            WS_UtenteDominioAssociato_internal = WS_SIDPostazione_internal.ToString
                            WS_Telefono_internal = WS_SIDPostazione_internal.ToString
                            WS_eMail_internal = WS_SIDPostazione_internal.ToString
                            WS_NotePostazione_internal = WS_SIDPostazione_internal.ToString
                        End If
                        Finally
                        .Close()
                        CNDB.Close()
                        End Try
                    End With
                    RRDB = Nothing
                Else
                    ' On a query failure the two fields added in this variant receive the message
                    ' as well, so none of the five text fields keeps a stale value.
                    WS_DescrizionePostazione_internal = _DescrizioneErrore
                    WS_UtenteDominioAssociato_internal = _DescrizioneErrore
                    WS_Telefono_internal = _DescrizioneErrore
                    WS_eMail_internal = _DescrizioneErrore
                    WS_NotePostazione_internal = _DescrizioneErrore
                End If
                ' As in the 250 variant, this second Close covers the path where the reader was
                ' never created.
                CNDB.Close()
            Else
                ' The same five text fields receive the Open failure message; location GUIDs keep
                ' their previous values.
                WS_DescrizionePostazione_internal = _DescrizioneErrore
                WS_UtenteDominioAssociato_internal = _DescrizioneErrore
                WS_Telefono_internal = _DescrizioneErrore
                WS_eMail_internal = _DescrizioneErrore
                WS_NotePostazione_internal = _DescrizioneErrore
            End If
        End If

        ',------------------------------------------------------------------------------------------
        ', Ritorna il risultato
        ',------------------------------------------------------------------------------------------
    End Sub

    ''' <summary>
    ''' Extends the 300 variant with five more phone fields, for 15 columns, keeping the same
    ''' special cases, error handling and no-row behaviour.
    ''' </summary>
    Public Sub RecuperaDatiInizialiModuloDiTipoPostazione301()
        ',------------------------------------------------------------------------------------------
        ', LanleRix
        ',------------------------------------------------------------------------------------------
        Dim _SP As SP

        ',------------------------------------------------------------------------------------------
        ', Generico
        ',------------------------------------------------------------------------------------------
        Dim CNDB As SqlConnection
        Dim CMDB As SqlCommand
        Dim RRDB As SqlDataReader
        Dim _Errore As Boolean
        Dim _SQL As String
        Dim _i As Integer
        Dim MiaGuid As Guid
        Dim _DescrizioneErrore As String
        '
        _Errore = False
        RRDB = Nothing
        _SQL = ""
        _DescrizioneErrore = ""

        ',------------------------------------------------------------------------------------------
        ', Crea l'oggetto SP
        ',------------------------------------------------------------------------------------------
        _SP = New SP(ConnectionTimeOut_internal)

        ',------------------------------------------------------------------------------------------
        ', Seleziona i Dati
        ',------------------------------------------------------------------------------------------
        MiaGuid = WS_SIDPostazione_internal
        '
        If MiaGuid = GUID_POSTAZIONE_CARICO Then
            WS_SIDArea_internal = GUID_SISTEMA
            WS_SIDSito_internal = GUID_SISTEMA
            WS_SIDBuilding_internal = GUID_SISTEMA
            WS_SIDPiano_internal = GUID_SISTEMA
            WS_SIDRoom_internal = GUID_SISTEMA
            WS_DescrizionePostazione_internal = My.Resources.Carico
            WS_UtenteDominioAssociato_internal = ""
            WS_Telefono_internal = ""
            ' All six phone fields are blanked for Carico, together with e-mail, user and notes.
            WS_Telefono2_internal = ""
            WS_TelefonoMobile_internal = ""
            WS_TelefonoFax_internal = ""
            WS_TelefonoAbitazione_internal = ""
            WS_TelefonoAbitazione2_internal = ""
            WS_eMail_internal = ""
            WS_NotePostazione_internal = ""
        ElseIf MiaGuid = GUID_POSTAZIONE_SCARICO Then
            WS_SIDArea_internal = GUID_SISTEMA
            WS_SIDSito_internal = GUID_SISTEMA
            WS_SIDBuilding_internal = GUID_SISTEMA
            WS_SIDPiano_internal = GUID_SISTEMA
            WS_SIDRoom_internal = GUID_SISTEMA
            WS_DescrizionePostazione_internal = My.Resources.Scarico
            WS_UtenteDominioAssociato_internal = ""
            WS_Telefono_internal = ""
            ' Scarico blanks the same set of fields as Carico, differing only in the description
            ' resource.
            WS_Telefono2_internal = ""
            WS_TelefonoMobile_internal = ""
            WS_TelefonoFax_internal = ""
            WS_TelefonoAbitazione_internal = ""
            WS_TelefonoAbitazione2_internal = ""
            WS_eMail_internal = ""
            WS_NotePostazione_internal = ""
        Else
            CNDB = New SqlConnection(_SP.StringaConnessione(NomeServer_internal, NomeDatabase_internal))

            Try
                CNDB.Open()
            Catch ex As Exception
                _Errore = True
                _DescrizioneErrore = ex.Message
            End Try

            If Not _Errore Then
                ' Ordinals: 0 to 4 location GUIDs, 5 description, 6 domain user, 7 to 12 the six
                ' phone columns, 13 e-mail and 14 notes.
                _SQL = "Select SIDArea, SIDSito, SIDBuilding, SIDPiano, SIDRoom, DescrizionePostazione,"
                _SQL &= "   suser_sname(SIDUtenteDominioAssociato), Telefono, Telefono2, TelefonoMobile,"
                _SQL &= "   TelefonoFax, TelefonoAbitazione, TelefonoAbitazione2, EMail, NotePostazione"
                _SQL &= " from Postazioni"
                _SQL &= " where SIDOrganizzazione = @SIDOrganizzazione"
                _SQL &= "   and SIDPostazione = @SIDPostazione"
                '
                CMDB = New SqlCommand(_SQL, CNDB)
                CMDB.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione_internal)
                CMDB.Parameters.AddWithValue("@SIDPostazione", WS_SIDPostazione_internal)

                Try
                    RRDB = CMDB.ExecuteReader()
                Catch ex As Exception
                    _Errore = True
                    _DescrizioneErrore = ex.Message
                End Try

                If Not _Errore Then
                    With RRDB
                        Try
                        If .HasRows Then
                            .Read()
                            '
                            _i = 0
                            WS_SIDArea_internal = .GetGuid(_i)
                            _i += 1
                            WS_SIDSito_internal = .GetGuid(_i)
                            _i += 1
                            WS_SIDBuilding_internal = .GetGuid(_i)
                            _i += 1
                            WS_SIDPiano_internal = .GetGuid(_i)
                            _i += 1
                            WS_SIDRoom_internal = .GetGuid(_i)
                            _i += 1
                            WS_DescrizionePostazione_internal = .GetString(_i).Trim
                            _i += 1
                            Try
                                ' The domain user keeps its guarded read at ordinal 6 as in the
                                ' 300 variant, falling back to an empty string.
                                WS_UtenteDominioAssociato_internal = .GetString(_i).Trim
                            Catch ex As Exception
                                WS_UtenteDominioAssociato_internal = ""
                            End Try
                            _i += 1
                            ' Phones are read in the order Telefono, Telefono2, TelefonoMobile,
                            ' TelefonoFax, TelefonoAbitazione, TelefonoAbitazione2 at ordinals 7
                            ' to 12; since all are strings, reordering the SELECT would swap
                            ' values without any error.
                            WS_Telefono_internal = .GetString(_i).Trim
                            _i += 1
                            WS_Telefono2_internal = .GetString(_i).Trim
                            _i += 1
                            WS_TelefonoMobile_internal = .GetString(_i).Trim
                            _i += 1
                            WS_TelefonoFax_internal = .GetString(_i).Trim
                            _i += 1
                            WS_TelefonoAbitazione_internal = .GetString(_i).Trim
                            _i += 1
                            WS_TelefonoAbitazione2_internal = .GetString(_i).Trim
                            _i += 1
                            WS_eMail_internal = .GetString(_i).Trim
                            _i += 1
                            ' Notes sit at ordinal 14, the last of the 15 columns.
                            WS_NotePostazione_internal = .GetString(_i).Trim
                        Else
                            WS_DescrizionePostazione_internal = WS_SIDPostazione_internal.ToString
                            ' On a missing row all ten text fields, including each phone field,
                            ' receive the postazione GUID as text.
                            WS_UtenteDominioAssociato_internal = WS_SIDPostazione_internal.ToString
                            WS_Telefono_internal = WS_SIDPostazione_internal.ToString
                            WS_Telefono2_internal = WS_SIDPostazione_internal.ToString
                            WS_TelefonoMobile_internal = WS_SIDPostazione_internal.ToString
                            WS_TelefonoFax_internal = WS_SIDPostazione_internal.ToString
                            WS_TelefonoAbitazione_internal = WS_SIDPostazione_internal.ToString
                            WS_TelefonoAbitazione2_internal = WS_SIDPostazione_internal.ToString
                            WS_eMail_internal = WS_SIDPostazione_internal.ToString
                            WS_NotePostazione_internal = WS_SIDPostazione_internal.ToString
                        End If
                        Finally
                        .Close()
                        CNDB.Close()
                        End Try
                    End With
                    RRDB = Nothing
                Else
                    ' A query failure writes the message into the same ten text fields that the
                    ' no-row path fills.
                    WS_DescrizionePostazione_internal = _DescrizioneErrore
                    WS_UtenteDominioAssociato_internal = _DescrizioneErrore
                    WS_Telefono_internal = _DescrizioneErrore
                    WS_Telefono2_internal = _DescrizioneErrore
                    WS_TelefonoMobile_internal = _DescrizioneErrore
                    WS_TelefonoFax_internal = _DescrizioneErrore
                    WS_TelefonoAbitazione_internal = _DescrizioneErrore
                    WS_TelefonoAbitazione2_internal = _DescrizioneErrore
                    WS_eMail_internal = _DescrizioneErrore
                    WS_NotePostazione_internal = _DescrizioneErrore
                End If
                ' Also closes the connection when ExecuteReader failed and no Finally ran.
                CNDB.Close()
            Else
                ' Open failure fills the ten text fields with the message; the five location GUIDs
                ' are not touched.
                WS_DescrizionePostazione_internal = _DescrizioneErrore
                WS_UtenteDominioAssociato_internal = _DescrizioneErrore
                WS_Telefono_internal = _DescrizioneErrore
                WS_Telefono2_internal = _DescrizioneErrore
                WS_TelefonoMobile_internal = _DescrizioneErrore
                WS_TelefonoFax_internal = _DescrizioneErrore
                WS_TelefonoAbitazione_internal = _DescrizioneErrore
                WS_TelefonoAbitazione2_internal = _DescrizioneErrore
                WS_eMail_internal = _DescrizioneErrore
                WS_NotePostazione_internal = _DescrizioneErrore
            End If
        End If

        ',------------------------------------------------------------------------------------------
        ', Ritorna il risultato
        ',------------------------------------------------------------------------------------------
    End Sub

    ''' <summary>
    ''' Widest variant: adds the Contenitore flag, three flag GUID and note pairs and three
    ''' cost-center GUIDs to the 301 fields, for 25 columns.
    ''' </summary>
    Public Sub RecuperaDatiInizialiModuloDiTipoPostazione302()
        ',------------------------------------------------------------------------------------------
        ', LanleRix
        ',------------------------------------------------------------------------------------------
        Dim _SP As SP

        ',------------------------------------------------------------------------------------------
        ', Generico
        ',------------------------------------------------------------------------------------------
        Dim CNDB As SqlConnection
        Dim CMDB As SqlCommand
        Dim RRDB As SqlDataReader
        Dim _Errore As Boolean
        Dim _SQL As String
        Dim _i As Integer
        Dim MiaGuid As Guid
        Dim _DescrizioneErrore As String
        '
        _Errore = False
        RRDB = Nothing
        _SQL = ""
        _DescrizioneErrore = ""

        ',------------------------------------------------------------------------------------------
        ', Crea l'oggetto SP
        ',------------------------------------------------------------------------------------------
        _SP = New SP(ConnectionTimeOut_internal)

        ',------------------------------------------------------------------------------------------
        ', Seleziona i Dati
        ',------------------------------------------------------------------------------------------
        MiaGuid = WS_SIDPostazione_internal
        '
        If MiaGuid = GUID_POSTAZIONE_CARICO Then
            WS_SIDArea_internal = GUID_SISTEMA
            WS_SIDSito_internal = GUID_SISTEMA
            WS_SIDBuilding_internal = GUID_SISTEMA
            WS_SIDPiano_internal = GUID_SISTEMA
            WS_SIDRoom_internal = GUID_SISTEMA
            WS_DescrizionePostazione_internal = My.Resources.Carico
            ' For the special postazioni Contenitore is False, the three flag GUIDs and the three
            ' cost-center levels get GUID_SISTEMA like the location levels, and the flag notes are
            ' emptied.
            WS_Contenitore_internal = False
            WS_UtenteDominioAssociato_internal = ""
            WS_Telefono_internal = ""
            WS_Telefono2_internal = ""
            WS_TelefonoMobile_internal = ""
            WS_TelefonoFax_internal = ""
            WS_TelefonoAbitazione_internal = ""
            WS_TelefonoAbitazione2_internal = ""
            WS_eMail_internal = ""
            WS_NotePostazione_internal = ""
            WS_SIDFlag1Postazione_internal = GUID_SISTEMA
            WS_SIDFlag2Postazione_internal = GUID_SISTEMA
            WS_SIDFlag3Postazione_internal = GUID_SISTEMA
            WS_NoteFlag1Postazione_internal = ""
            WS_NoteFlag2Postazione_internal = ""
            WS_NoteFlag3Postazione_internal = ""
            WS_SIDCentroCosto_internal = GUID_SISTEMA
            WS_SIDCentroSubCosto_internal = GUID_SISTEMA
            WS_SIDCentroSubSubCosto_internal = GUID_SISTEMA
        ElseIf MiaGuid = GUID_POSTAZIONE_SCARICO Then
            WS_SIDArea_internal = GUID_SISTEMA
            WS_SIDSito_internal = GUID_SISTEMA
            WS_SIDBuilding_internal = GUID_SISTEMA
            WS_SIDPiano_internal = GUID_SISTEMA
            WS_SIDRoom_internal = GUID_SISTEMA
            WS_DescrizionePostazione_internal = My.Resources.Scarico
            ' Scarico sets the same values as Carico for the fields added in this variant.
            WS_Contenitore_internal = False
            WS_UtenteDominioAssociato_internal = ""
            WS_Telefono_internal = ""
            WS_Telefono2_internal = ""
            WS_TelefonoMobile_internal = ""
            WS_TelefonoFax_internal = ""
            WS_TelefonoAbitazione_internal = ""
            WS_TelefonoAbitazione2_internal = ""
            WS_eMail_internal = ""
            WS_NotePostazione_internal = ""
            WS_SIDFlag1Postazione_internal = GUID_SISTEMA
            WS_SIDFlag2Postazione_internal = GUID_SISTEMA
            WS_SIDFlag3Postazione_internal = GUID_SISTEMA
            WS_NoteFlag1Postazione_internal = ""
            WS_NoteFlag2Postazione_internal = ""
            WS_NoteFlag3Postazione_internal = ""
            WS_SIDCentroCosto_internal = GUID_SISTEMA
            WS_SIDCentroSubCosto_internal = GUID_SISTEMA
            WS_SIDCentroSubSubCosto_internal = GUID_SISTEMA
        Else
            CNDB = New SqlConnection(_SP.StringaConnessione(NomeServer_internal, NomeDatabase_internal))

            Try
                CNDB.Open()
            Catch ex As Exception
                _Errore = True
                _DescrizioneErrore = ex.Message
            End Try

            If Not _Errore Then
                ' Ordinals: 0 to 4 location, 5 description, 6 Contenitore, 7 domain user, 8 to 13
                ' phones, 14 e-mail, 15 notes, 16 to 21 flag GUID and note alternating, 22 to 24
                ' cost-center levels.
                _SQL = "Select SIDArea, SIDSito, SIDBuilding, SIDPiano, SIDRoom, DescrizionePostazione, Contenitore,"
                _SQL &= "   suser_sname(SIDUtenteDominioAssociato), Telefono, Telefono2, TelefonoMobile,"
                _SQL &= "   TelefonoFax, TelefonoAbitazione, TelefonoAbitazione2, EMail, NotePostazione,"
                _SQL &= "   SIDFlag1Postazione, NoteFlag1Postazione, SIDFlag2Postazione, NoteFlag2Postazione, SIDFlag3Postazione, NoteFlag3Postazione,"
                _SQL &= "   SIDCentroCosto, SIDCentroSubCosto, SIDCentroSubSubCosto"
                _SQL &= " from Postazioni"
                _SQL &= " where SIDOrganizzazione = @SIDOrganizzazione"
                _SQL &= "   and SIDPostazione = @SIDPostazione"
                '
                CMDB = New SqlCommand(_SQL, CNDB)
                CMDB.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione_internal)
                CMDB.Parameters.AddWithValue("@SIDPostazione", WS_SIDPostazione_internal)

                Try
                    RRDB = CMDB.ExecuteReader()
                Catch ex As Exception
                    _Errore = True
                    _DescrizioneErrore = ex.Message
                End Try

                If Not _Errore Then
                    With RRDB
                        Try
                        If .HasRows Then
                            .Read()
                            '
                            _i = 0
                            WS_SIDArea_internal = .GetGuid(_i)
                            _i += 1
                            WS_SIDSito_internal = .GetGuid(_i)
                            _i += 1
                            WS_SIDBuilding_internal = .GetGuid(_i)
                            _i += 1
                            WS_SIDPiano_internal = .GetGuid(_i)
                            _i += 1
                            WS_SIDRoom_internal = .GetGuid(_i)
                            _i += 1
                            WS_DescrizionePostazione_internal = .GetString(_i).Trim
                            _i += 1
                            ' GetBoolean requires Contenitore to be a bit column; because it sits
                            ' between description and user, every later ordinal is one higher than
                            ' in the 301 variant.
                            WS_Contenitore_internal = .GetBoolean(_i)
                            _i += 1
                            Try
                                ' The domain user is now at ordinal 7 and keeps the guarded read
                                ' that falls back to an empty string.
                                WS_UtenteDominioAssociato_internal = .GetString(_i).Trim
                            Catch ex As Exception
                                WS_UtenteDominioAssociato_internal = ""
                            End Try
                            _i += 1
                            WS_Telefono_internal = .GetString(_i).Trim
                            _i += 1
                            WS_Telefono2_internal = .GetString(_i).Trim
                            _i += 1
                            WS_TelefonoMobile_internal = .GetString(_i).Trim
                            _i += 1
                            WS_TelefonoFax_internal = .GetString(_i).Trim
                            _i += 1
                            WS_TelefonoAbitazione_internal = .GetString(_i).Trim
                            _i += 1
                            WS_TelefonoAbitazione2_internal = .GetString(_i).Trim
                            _i += 1
                            WS_eMail_internal = .GetString(_i).Trim
                            _i += 1
                            WS_NotePostazione_internal = .GetString(_i).Trim
                            _i += 1
                            ' Each flag's GUID and note are adjacent in the SELECT, so reads
                            ' alternate GetGuid and GetString at ordinals 16 and 17, 18 and 19, 20
                            ' and 21.
                            WS_SIDFlag1Postazione_internal = .GetGuid(_i)
                            _i += 1
                            WS_NoteFlag1Postazione_internal = .GetString(_i).Trim
                            _i += 1
                            WS_SIDFlag2Postazione_internal = .GetGuid(_i)
                            _i += 1
                            WS_NoteFlag2Postazione_internal = .GetString(_i).Trim
                            _i += 1
                            WS_SIDFlag3Postazione_internal = .GetGuid(_i)
                            _i += 1
                            WS_NoteFlag3Postazione_internal = .GetString(_i).Trim
                            _i += 1
                            ' Cost-center levels are read last, at 22, 23 and 24; after the final
                            ' read _i is 24, the last of 25 columns.
                            WS_SIDCentroCosto_internal = .GetGuid(_i)
                            _i += 1
                            WS_SIDCentroSubCosto_internal = .GetGuid(_i)
                            _i += 1
                            WS_SIDCentroSubSubCosto_internal = .GetGuid(_i)
                        Else
                            ' On a missing row the text fields, including the three cost-center
                            ' description fields that the query never fills, receive the
                            ' postazione GUID; Contenitore, the flag GUIDs and the cost-center
                            ' GUIDs keep their previous values.
                            WS_DescrizionePostazione_internal = WS_SIDPostazione_internal.ToString
                            WS_UtenteDominioAssociato_internal = WS_SIDPostazione_internal.ToString
                            WS_Telefono_internal = WS_SIDPostazione_internal.ToString
                            WS_Telefono2_internal = WS_SIDPostazione_internal.ToString
                            WS_TelefonoMobile_internal = WS_SIDPostazione_internal.ToString
                            WS_TelefonoFax_internal = WS_SIDPostazione_internal.ToString
                            WS_TelefonoAbitazione_internal = WS_SIDPostazione_internal.ToString
                            WS_TelefonoAbitazione2_internal = WS_SIDPostazione_internal.ToString
                            WS_eMail_internal = WS_SIDPostazione_internal.ToString
                            WS_NotePostazione_internal = WS_SIDPostazione_internal.ToString
                            WS_NoteFlag1Postazione_internal = WS_SIDPostazione_internal.ToString
                            WS_NoteFlag2Postazione_internal = WS_SIDPostazione_internal.ToString
                            WS_NoteFlag3Postazione_internal = WS_SIDPostazione_internal.ToString
                            WS_DescrizioneCentroCosto_internal = WS_SIDPostazione_internal.ToString
                            WS_DescrizioneCentroSubCosto_internal = WS_SIDPostazione_internal.ToString
                            WS_DescrizioneCentroSubSubCosto_internal = WS_SIDPostazione_internal.ToString
                        End If
                        Finally
                        .Close()
                        CNDB.Close()
                        End Try
                    End With
                    RRDB = Nothing
                Else
                    ' A query failure writes the message into the same sixteen text fields as the
                    ' no-row path, leaving GUID and Boolean fields unchanged.
                    WS_DescrizionePostazione_internal = _DescrizioneErrore
                    WS_UtenteDominioAssociato_internal = _DescrizioneErrore
                    WS_Telefono_internal = _DescrizioneErrore
                    WS_Telefono2_internal = _DescrizioneErrore
                    WS_TelefonoMobile_internal = _DescrizioneErrore
                    WS_TelefonoFax_internal = _DescrizioneErrore
                    WS_TelefonoAbitazione_internal = _DescrizioneErrore
                    WS_TelefonoAbitazione2_internal = _DescrizioneErrore
                    WS_eMail_internal = _DescrizioneErrore
                    WS_NotePostazione_internal = _DescrizioneErrore
                    WS_NoteFlag1Postazione_internal = _DescrizioneErrore
                    WS_NoteFlag2Postazione_internal = _DescrizioneErrore
                    WS_NoteFlag3Postazione_internal = _DescrizioneErrore
                    WS_DescrizioneCentroCosto_internal = _DescrizioneErrore
                    WS_DescrizioneCentroSubCosto_internal = _DescrizioneErrore
                    WS_DescrizioneCentroSubSubCosto_internal = _DescrizioneErrore
                End If
                ' Closes the connection on the path where ExecuteReader failed; on success it
                ' repeats the Close done in the Finally.
                CNDB.Close()
            Else
                ' Open failure fans the message out to the same sixteen text fields; no field is
                ' read from the database on this path.
                WS_DescrizionePostazione_internal = _DescrizioneErrore
                WS_UtenteDominioAssociato_internal = _DescrizioneErrore
                WS_Telefono_internal = _DescrizioneErrore
                WS_Telefono2_internal = _DescrizioneErrore
                WS_TelefonoMobile_internal = _DescrizioneErrore
                WS_TelefonoFax_internal = _DescrizioneErrore
                WS_TelefonoAbitazione_internal = _DescrizioneErrore
                WS_TelefonoAbitazione2_internal = _DescrizioneErrore
                WS_eMail_internal = _DescrizioneErrore
                WS_NotePostazione_internal = _DescrizioneErrore
                WS_NoteFlag1Postazione_internal = _DescrizioneErrore
                WS_NoteFlag2Postazione_internal = _DescrizioneErrore
                WS_NoteFlag3Postazione_internal = _DescrizioneErrore
                WS_DescrizioneCentroCosto_internal = _DescrizioneErrore
                WS_DescrizioneCentroSubCosto_internal = _DescrizioneErrore
                WS_DescrizioneCentroSubSubCosto_internal = _DescrizioneErrore
            End If
        End If

        ',------------------------------------------------------------------------------------------
        ', Ritorna il risultato
        ',------------------------------------------------------------------------------------------
    End Sub

End Class
