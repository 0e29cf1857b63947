' Loads one call record from the StoricoChiamate table and returns every column through the ByRef
' parameters of LeggiValoriChiamata. The record is found by organization, call type, reference
' year and call number. The query runs on the connection held by the OggettoMail instance and is
' enlisted in that instance's current transaction. Columns are read by position with a running
' index, so the select list and the read sequence must stay in step. The outputs are filled in one
' of three ways: a failed query puts the exception message into most string outputs, a missing row
' leaves empty strings, and a found row gives the stored values with NULL dates and logins
' replaced by DATA_DUMMY and "---\---".
Imports System
Imports System.Data
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports System.Data.SqlTypes
Imports System.Text
Imports Microsoft.VisualBasic

Partial Friend Class OggettoMail

    ''' <summary>
    ''' Every result goes out through the ByRef parameters, and an exception thrown by ExecuteReader
    ''' never reaches the caller. The caller can tell the three outcomes apart only by the values:
    ''' after a failed query most strings hold the error text, after no match they are empty, and
    ''' after a match the dates hold stored values or DATA_DUMMY.
    ''' </summary>
    Public Sub LeggiValoriChiamata(ByVal SIDOrganizzazione As Guid, ByVal SIDTipoChiamata As Guid, ByVal AnnoRiferimento As Short, ByVal NumeroChiamata As Integer, _
                                   ByRef TipoOggetto As TipoOggettoChiamata, ByRef SIDOggetto As Guid, ByRef SIDPostazioneContatto As Guid, _
                                   ByRef NomeContattoAlternativo As String, ByRef TelefonoContattoAlternativo As String, ByRef EMailContattoAlternativo As String, ByRef IndirizzoContattoAlternativo As String, ByRef NoteContattoAlternativo As String, _
                                   ByRef DataApertura As SqlDateTime, ByRef LoginOperatoreApertura As String, _
                                   ByRef SIDTipoProblema1 As Guid, ByRef SIDTipoProblema2 As Guid, ByRef SIDTipoProblema3 As Guid, ByRef TitoloProblema As String, ByRef NoteProblema As String, _
                                   ByRef SIDFornitoreSupporto As Guid, ByRef SIDContratto As Guid, ByRef SIDPriorità As Guid, ByRef SIDCopertura As Guid, ByRef CodiceChiamataEsterna As String, ByRef DataScadenzaAttività As SqlDateTime, ByRef PercentualeCompletamento As Byte, _
                                   ByRef SIDTipoGruppoSupporto1 As Guid, ByRef SIDTipoGruppoSupporto2 As Guid, ByRef SIDGruppoSupporto As Guid, _
                                   ByRef DataPrimaAssegnazione As SqlDateTime, ByRef LoginOperatorePrimaAssegnazione As String, _
                                   ByRef DataAssegnazioneCorrente As SqlDateTime, ByRef LoginOperatoreAssegnazioneCorrente As String, ByRef LoginOperatoreAssegnato As String, _
                                   ByRef DataAnnullamento As SqlDateTime, ByRef LoginOperatoreAnnullamento As String, _
                                   ByRef DataPrimaLavorazione As SqlDateTime, ByRef LoginOperatorePrimaLavorazione As String, _
                                   ByRef DataLavorazioneCorrente As SqlDateTime, ByRef LoginOperatoreLavorazioneCorrente As String, _
                                   ByRef DataApprovazione As SqlDateTime, ByRef LoginOperatoreApprovazione As String, _
                                   ByRef DataSospensione As SqlDateTime, ByRef LoginOperatoreSospensione As String, ByRef SIDSospensione As Guid, _
                                   ByRef DataChiusura As SqlDateTime, ByRef LoginOperatoreChiusura As String, _
                                   ByRef DataValutazione As SqlDateTime, ByRef LoginOperatoreValutazione As String, _
                                   ByRef Valutazione As Byte, ByRef NoteValutazione As String, _
                                   ByRef SIDTipoSoluzione1 As Guid, ByRef SIDTipoSoluzione2 As Guid, ByRef SIDTipoSoluzione3 As Guid, ByRef NoteSoluzione As String, _
                                   ByRef SIDFlag1 As Guid, ByRef NoteFlag1 As String, ByRef SIDFlag2 As Guid, ByRef NoteFlag2 As String, ByRef SIDFlag3 As Guid, ByRef NoteFlag3 As String, _
                                   ByRef LoginOperatoreModifica As String, ByRef DataModifica As SqlDateTime)
        Dim MyCommand As SqlCommand
        Dim MyReader As SqlDataReader = Nothing
        Dim MyString As String
        ' Set to True only when ExecuteReader throws. It then skips the whole reader block, where
        ' MyReader would still be Nothing.
        Dim StatoOperazione As Boolean
        Dim i As Integer

        StatoOperazione = False
        MyString = ""
        'eseguo la ricerca specificata e restituisco il risultato
        i = 0
        ' The select list fixes the column positions used by the reading code: 59 columns, indexed
        ' 0 to 58, with TipoOggetto at 0 and DataModifica at 58. Adding, removing or reordering a
        ' column here shifts every later index, so the matching GetXxx calls below must move with
        ' it.
        MyString = "select TipoOggetto, SIDOggetto, SIDPostazioneContatto,"
        MyString = MyString & "   NomeContattoAlternativo, TelefonoContattoAlternativo, EMailContattoAlternativo, IndirizzoContattoAlternativo, NoteContattoAlternativo,"
        ' suser_sname turns each stored operator SID into a login name on the server. When the SID
        ' is NULL or cannot be resolved it yields NULL, which is why the login reads below sit
        ' inside Try blocks.
        MyString = MyString & "   DataApertura, suser_sname(SIDOperatoreApertura), SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3, TitoloProblema, NoteProblema,"
        MyString = MyString & "   SIDFornitoreSupporto, SIDContratto, SIDPriorità, SIDCopertura, CodiceChiamataEsterna, DataScadenzaAttività, PercentualeCompletamento,"
        MyString = MyString & "   SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, SIDGruppoSupporto, DataPrimaAssegnazione, DataAssegnazioneCorrente,"
        MyString = MyString & "   suser_sname(SIDOperatorePrimaAssegnazione), suser_sname(SIDOperatoreAssegnazione), suser_sname(SIDOperatoreAssegnato),"
        MyString = MyString & "   DataAnnullamento, suser_sname(SIDOperatoreAnnullamento), "

        ' The fourth column here is suser_sname(SIDOperatoreAssegnato), the same expression as the
        ' last column of the previous line, and it is the value that fills
        ' LoginOperatoreLavorazioneCorrente.
        MyString = MyString & "   DataPrimaLavorazione, suser_sname(SIDOperatorePrimaLavorazione), DataLavorazioneCorrente, suser_sname(SIDOperatoreAssegnato),"
        MyString = MyString & "   DataApprovazione, suser_sname(SIDOperatoreApprovazione),"
        MyString = MyString & "   DataSospensione, suser_sname(SIDOperatoreSospensione),"
        MyString = MyString & "   SIDSospensione, DataChiusura, suser_sname(SIDOperatoreChiusura), DataValutazione, suser_sname(SIDOperatoreValutazione), "
        MyString = MyString & "   Valutazione, NoteValutazione, SIDTipoSoluzione1, SIDTipoSoluzione2, SIDTipoSoluzione3, NoteSoluzione,"
        MyString = MyString & "   SIDFlag1, NoteFlag1, SIDFlag2, NoteFlag2, SIDFlag3, NoteFlag3, suser_sname(SIDOperatoreModifica), DataModifica"
        MyString = MyString & " from StoricoChiamate"
        ' The key values are written into the query text: the GUIDs as quoted strings in their
        ' default ToString form, and the year and number as plain integers, e.g. a call number of
        ' 15 gives "NumeroChiamata = 15".
        MyString = MyString & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
        MyString = MyString & "   and SIDTipoChiamata = '" & SIDTipoChiamata.ToString & "'"
        MyString = MyString & "   and AnnoRiferimento = " & AnnoRiferimento.ToString
        MyString = MyString & "   and NumeroChiamata = " & NumeroChiamata.ToString
        MyCommand = New SqlCommand(MyString, Me.ConnessioneSQL_internal)
        ' When the connection has a pending local transaction, SqlCommand requires Transaction to
        ' be set to it, otherwise ExecuteReader fails. This line binds the command to the
        ' instance's transaction.
        MyCommand.Transaction = Me.TransazioneSQL_internal
        Try
            MyReader = MyCommand.ExecuteReader
        Catch exx As Exception
            ' The error is not rethrown. Instead every output is overwritten: GUIDs with
            ' GUID_NULLO, dates with DATA_DUMMY, byte values with 0, and most strings with the
            ' exception text, so the error reaches the caller through those strings.
            StatoOperazione = True
            TipoOggetto = TipoOggettoChiamata.OGGETTO_PREDEFINITO_O_NESSUNO
            SIDOggetto = GUID_NULLO
            SIDPostazioneContatto = GUID_NULLO
            NomeContattoAlternativo = exx.Message
            TelefonoContattoAlternativo = exx.Message
            EMailContattoAlternativo = exx.Message
            IndirizzoContattoAlternativo = exx.Message
            NoteContattoAlternativo = exx.Message

            SIDTipoProblema1 = GUID_NULLO
            SIDTipoProblema2 = GUID_NULLO
            SIDTipoProblema3 = GUID_NULLO
            TitoloProblema = exx.Message
            NoteProblema = exx.Message

            DataApertura = DATA_DUMMY
            LoginOperatoreApertura = exx.Message

            SIDFornitoreSupporto = GUID_NULLO
            SIDContratto = GUID_NULLO
            SIDPriorità = GUID_NULLO
            SIDCopertura = GUID_NULLO
            CodiceChiamataEsterna = exx.Message
            DataScadenzaAttività = DATA_DUMMY
            PercentualeCompletamento = 0

            SIDTipoGruppoSupporto1 = GUID_NULLO
            SIDTipoGruppoSupporto2 = GUID_NULLO
            SIDGruppoSupporto = GUID_NULLO

            DataPrimaAssegnazione = DATA_DUMMY
            DataAssegnazioneCorrente = DATA_DUMMY
            LoginOperatorePrimaAssegnazione = exx.Message
            LoginOperatoreAssegnazioneCorrente = exx.Message
            LoginOperatoreAssegnato = exx.Message

            DataAnnullamento = DATA_DUMMY
            LoginOperatoreAnnullamento = exx.Message


            DataPrimaLavorazione = DATA_DUMMY
            ' These two processing logins get empty strings, unlike the other string outputs in
            ' this block, which get the exception text.
            LoginOperatorePrimaLavorazione = ""
            DataLavorazioneCorrente = DATA_DUMMY
            LoginOperatoreLavorazioneCorrente = ""

            DataApprovazione = DATA_DUMMY
            LoginOperatoreApprovazione = exx.Message

            DataSospensione = DATA_DUMMY
            LoginOperatoreSospensione = exx.Message
            SIDSospensione = GUID_NULLO

            DataChiusura = DATA_DUMMY
            LoginOperatoreChiusura = exx.Message

            DataValutazione = DATA_DUMMY
            LoginOperatoreValutazione = exx.Message
            Valutazione = 0
            NoteValutazione = exx.Message

            SIDTipoSoluzione1 = GUID_NULLO
            SIDTipoSoluzione2 = GUID_NULLO
            SIDTipoSoluzione3 = GUID_NULLO
            NoteSoluzione = exx.Message

            SIDFlag1 = GUID_NULLO
            NoteFlag1 = exx.Message
            SIDFlag2 = GUID_NULLO
            NoteFlag2 = exx.Message
            SIDFlag3 = GUID_NULLO
            NoteFlag3 = exx.Message

            LoginOperatoreModifica = exx.Message
            DataModifica = DATA_DUMMY
        End Try

        ' Reached only when ExecuteReader succeeded, so MyReader is not Nothing here.
        If StatoOperazione = False Then
            'riesco a leggere quello che mi serve!
            With MyReader
                ' HasRows followed by a single Read uses the first matching row only. Any further
                ' row with the same four key values is ignored.
                If .HasRows = True Then
                    .Read()
                    'leggo la chiamata
                    i = 0

                    'questi due li leggo sempre
                    TipoOggetto = .GetByte(i)
                    ' Each read advances i by one so it points at the next column. A skipped read
                    ' still needs its increment, or every later field is taken from the wrong
                    ' column. TipoOggetto is read as a byte and converted implicitly to the enum.
                    i += 1
                    ' SIDOggetto, SIDPostazioneContatto and the alternative-contact texts have no
                    ' NULL guard, so those columns must be non-NULL. SqlDataReader's typed getters
                    ' throw on a NULL value, and that exception is not caught here; it leaves the
                    ' method with the reader still open.
                    SIDOggetto = .GetGuid(i)
                    i += 1

                    'si tratta di una chiamata su contatto presente in rubrica!
                    SIDPostazioneContatto = .GetGuid(i)
                    i += 1

                    'si tratta di un contatto non in rubrica!
                    NomeContattoAlternativo = .GetString(i).Trim
                    ' Text columns are trimmed before they are returned, which removes the
                    ' trailing padding that fixed-length char columns carry.
                    i += 1
                    TelefonoContattoAlternativo = .GetString(i).Trim
                    i += 1
                    EMailContattoAlternativo = .GetString(i).Trim
                    i += 1
                    IndirizzoContattoAlternativo = .GetString(i).Trim
                    i += 1
                    NoteContattoAlternativo = .GetString(i).Trim
                    i += 1

                    ' DataApertura is read without a guard, so a NULL opening date raises out of
                    ' the method. GetDateTime returns a DateTime, which is widened into the
                    ' SqlDateTime output.
                    DataApertura = .GetDateTime(i)
                    i += 1
                    Try
                        ' LoginOperatoreApertura is not trimmed and not tied to a date check. A
                        ' NULL from suser_sname makes GetString throw, and the placeholder
                        ' "---\---" is used instead.
                        LoginOperatoreApertura = .GetString(i)
                    Catch exx As Exception
                        LoginOperatoreApertura = "---\---"
                    End Try
                    i += 1

                    SIDTipoProblema1 = .GetGuid(i)
                    i += 1
                    SIDTipoProblema2 = .GetGuid(i)
                    i += 1
                    SIDTipoProblema3 = .GetGuid(i)
                    i += 1

                    TitoloProblema = .GetString(i).Trim
                    i += 1
                    NoteProblema = .GetString(i).Trim
                    i += 1

                    SIDFornitoreSupporto = .GetGuid(i)
                    i += 1
                    SIDContratto = .GetGuid(i)
                    i += 1
                    SIDPriorità = .GetGuid(i)
                    i += 1
                    SIDCopertura = .GetGuid(i)
                    i += 1


                    CodiceChiamataEsterna = .GetString(i).Trim
                    i += 1
                    ' A NULL DataScadenzaAttività makes the typed getter throw, and the catch maps
                    ' it to DATA_DUMMY, the same marker used for every optional date in this
                    ' method.
                    Try
                        DataScadenzaAttività = .GetDateTime(i)
                    Catch exx As Exception
                        DataScadenzaAttività = DATA_DUMMY
                    End Try

                    i += 1
                    ' GetByte needs the column to be a non-NULL tinyint, because no fallback is
                    ' given here.
                    PercentualeCompletamento = .GetByte(i)
                    i += 1

                    SIDTipoGruppoSupporto1 = .GetGuid(i)
                    i += 1
                    SIDTipoGruppoSupporto2 = .GetGuid(i)
                    i += 1
                    SIDGruppoSupporto = .GetGuid(i)
                    i += 1

                    ' Both assignment dates are read before any login, because the three logins
                    ' that follow are gated on them.
                    Try
                        DataPrimaAssegnazione = .GetDateTime(i)
                    Catch exx As Exception
                        DataPrimaAssegnazione = DATA_DUMMY
                    End Try
                    i += 1
                    Try
                        DataAssegnazioneCorrente = .GetDateTime(i)
                    Catch exx As Exception
                        DataAssegnazioneCorrente = DATA_DUMMY
                    End Try
                    i += 1
                    ' A login is read only when its date was found. If the date came back as
                    ' DATA_DUMMY, the column at index i is skipped but i is still advanced. Trace:
                    ' with DataPrimaAssegnazione NULL at index 25, the catch sets DATA_DUMMY, this
                    ' branch writes "---\---" without reading column 27, and i moves on to 28.
                    If DataPrimaAssegnazione <> DATA_DUMMY Then
                        Try
                            LoginOperatorePrimaAssegnazione = .GetString(i).Trim
                        Catch exx As Exception
                            LoginOperatorePrimaAssegnazione = "---\---"
                        End Try
                    Else
                        LoginOperatorePrimaAssegnazione = "---\---"
                    End If
                    i += 1

                    If DataAssegnazioneCorrente <> DATA_DUMMY Then
                        Try
                            LoginOperatoreAssegnazioneCorrente = .GetString(i).Trim
                        Catch exx As Exception
                            LoginOperatoreAssegnazioneCorrente = "---\---"
                        End Try
                    Else
                        LoginOperatoreAssegnazioneCorrente = "---\---"
                    End If
                    i += 1

                    ' LoginOperatoreAssegnato is gated on DataAssegnazioneCorrente as well, not on
                    ' a date of its own. Both current-assignment logins therefore fall back
                    ' together when that date is missing.
                    If DataAssegnazioneCorrente <> DATA_DUMMY Then
                        Try
                            LoginOperatoreAssegnato = .GetString(i).Trim
                        Catch exx As Exception
                            LoginOperatoreAssegnato = "---\---"
                        End Try
                    Else
                        LoginOperatoreAssegnato = "---\---"
                    End If
                    i += 1

                    Try
                        DataAnnullamento = .GetDateTime(i)
                    Catch exx As Exception
                        DataAnnullamento = DATA_DUMMY
                    End Try
                    i += 1
                    ' This uses the same date-then-login pattern. Column 31 is read only when
                    ' DataAnnullamento came back with a value other than DATA_DUMMY.
                    If DataAnnullamento <> DATA_DUMMY Then
                        Try
                            LoginOperatoreAnnullamento = .GetString(i).Trim
                        Catch exx As Exception
                            LoginOperatoreAnnullamento = "---\---"
                        End Try
                    Else
                        LoginOperatoreAnnullamento = "---\---"
                    End If
                    i += 1

                    'DataPrimaLavorazione
                    Try
                        DataPrimaLavorazione = .GetDateTime(i)
                    Catch exx As Exception
                        DataPrimaLavorazione = DATA_DUMMY
                    End Try
                    i += 1
                    If DataPrimaLavorazione <> DATA_DUMMY Then
                        Try
                            ' The two processing logins are not trimmed, unlike most other logins
                            ' in this method.
                            LoginOperatorePrimaLavorazione = .GetString(i)
                        Catch exx As Exception
                            LoginOperatorePrimaLavorazione = "---\---"
                        End Try
                    Else
                        LoginOperatorePrimaLavorazione = "---\---"
                    End If
                    i += 1

                    'DataLavorazioneCorrente
                    Try
                        DataLavorazioneCorrente = .GetDateTime(i)
                    Catch exx As Exception
                        DataLavorazioneCorrente = DATA_DUMMY
                    End Try
                    i += 1
                    If DataLavorazioneCorrente <> DATA_DUMMY Then
                        Try
                            ' Column 35 is suser_sname(SIDOperatoreAssegnato), so whenever both
                            ' are read this value equals LoginOperatoreAssegnato, apart from
                            ' trimming.
                            LoginOperatoreLavorazioneCorrente = .GetString(i)
                        Catch exx As Exception
                            LoginOperatoreLavorazioneCorrente = "---\---"
                        End Try
                    Else
                        LoginOperatoreLavorazioneCorrente = "---\---"
                    End If
                    i += 1

                    Try
                        DataApprovazione = .GetDateTime(i)
                    Catch exx As Exception
                        DataApprovazione = DATA_DUMMY
                    End Try
                    i += 1
                    If DataApprovazione <> DATA_DUMMY Then
                        Try
                            LoginOperatoreApprovazione = .GetString(i).Trim
                        Catch exx As Exception
                            LoginOperatoreApprovazione = "---\---"
                        End Try
                    Else
                        LoginOperatoreApprovazione = "---\---"
                    End If
                    i += 1

                    Try
                        DataSospensione = .GetDateTime(i)
                    Catch exx As Exception
                        DataSospensione = DATA_DUMMY
                    End Try
                    i += 1
                    ' The suspension login follows the suspension date. SIDSospensione, read next,
                    ' has its own guard and does not depend on the date.
                    If DataSospensione <> DATA_DUMMY Then
                        Try
                            LoginOperatoreSospensione = .GetString(i).Trim
                        Catch exx As Exception
                            LoginOperatoreSospensione = "---\---"
                        End Try
                    Else
                        LoginOperatoreSospensione = "---\---"
                    End If
                    i += 1
                    Try
                        ' SIDSospensione is read without a date check, and a NULL column becomes
                        ' GUID_NULLO.
                        SIDSospensione = .GetGuid(i)
                    Catch exx As Exception
                        SIDSospensione = GUID_NULLO
                    End Try
                    i += 1

                    Try
                        DataChiusura = .GetDateTime(i)
                    Catch exx As Exception
                        DataChiusura = DATA_DUMMY
                    End Try
                    i += 1
                    ' Trace: with DataChiusura NULL at index 41, the catch sets DATA_DUMMY and i
                    ' becomes 42. Column 42 is skipped, LoginOperatoreChiusura becomes "---\---",
                    ' and i becomes 43, so DataValutazione is read from its own column.
                    If DataChiusura <> DATA_DUMMY Then
                        Try
                            LoginOperatoreChiusura = .GetString(i).Trim
                        Catch exx As Exception
                            LoginOperatoreChiusura = "---\---"
                        End Try
                    Else
                        LoginOperatoreChiusura = "---\---"
                    End If
                    i += 1

                    Try
                        DataValutazione = .GetDateTime(i)
                    Catch exx As Exception
                        DataValutazione = DATA_DUMMY
                    End Try
                    i += 1
                    ' The evaluation login is read only when DataValutazione was found, matching
                    ' the pattern of the other phases.
                    If DataValutazione <> DATA_DUMMY Then
                        Try
                            LoginOperatoreValutazione = .GetString(i).Trim
                        Catch exx As Exception
                            LoginOperatoreValutazione = "---\---"
                        End Try
                    Else
                        LoginOperatoreValutazione = "---\---"
                    End If
                    i += 1

                    Try
                        ' A NULL Valutazione falls back to 0 and a NULL NoteValutazione to an
                        ' empty string. NoteValutazione is not trimmed.
                        Valutazione = .GetByte(i)
                    Catch exx As Exception
                        Valutazione = 0
                    End Try
                    i += 1


                    Try
                        NoteValutazione = .GetString(i)
                    Catch exx As Exception
                        NoteValutazione = ""
                    End Try

                    i += 1

                    ' The three solution-type GUIDs have no guard and must be non-NULL. Only
                    ' NoteSoluzione has a fallback, to an empty string.
                    SIDTipoSoluzione1 = .GetGuid(i)
                    i += 1
                    SIDTipoSoluzione2 = .GetGuid(i)
                    i += 1
                    SIDTipoSoluzione3 = .GetGuid(i)
                    i += 1
                    Try
                        NoteSoluzione = .GetString(i).Trim
                    Catch exx As Exception
                        NoteSoluzione = ""
                    End Try
                    i += 1

                    ' The three flags and their notes have no NULL handling, so each of these six
                    ' columns must hold a value.
                    SIDFlag1 = .GetGuid(i)
                    i += 1
                    NoteFlag1 = .GetString(i).Trim
                    i += 1
                    SIDFlag2 = .GetGuid(i)
                    i += 1
                    NoteFlag2 = .GetString(i).Trim
                    i += 1
                    SIDFlag3 = .GetGuid(i)
                    i += 1
                    NoteFlag3 = .GetString(i).Trim

                    i += 1

                    ' LoginOperatoreModifica uses the placeholder when the SID cannot be resolved.
                    ' DataModifica, the last column at index 58, is read without a guard.
                    Try
                        LoginOperatoreModifica = .GetString(i).Trim
                    Catch exx As Exception
                        LoginOperatoreModifica = "---\---"
                    End Try

                    i += 1
                    DataModifica = .GetDateTime(i)

                Else
                    'nessuna chiamata trovata
                    TipoOggetto = TipoOggettoChiamata.OGGETTO_PREDEFINITO_O_NESSUNO
                    ' No row matched, so every output is reset to an empty string, GUID_NULLO,
                    ' DATA_DUMMY or 0, and no earlier value survives in the caller's ByRef
                    ' variables. Unlike the found-row path, missing logins here are empty strings,
                    ' not "---\---".
                    SIDOggetto = GUID_NULLO
                    SIDPostazioneContatto = GUID_NULLO
                    NomeContattoAlternativo = ""
                    TelefonoContattoAlternativo = ""
                    EMailContattoAlternativo = ""
                    IndirizzoContattoAlternativo = ""
                    NoteContattoAlternativo = ""

                    SIDTipoProblema1 = GUID_NULLO
                    SIDTipoProblema2 = GUID_NULLO
                    SIDTipoProblema3 = GUID_NULLO
                    TitoloProblema = ""
                    NoteProblema = ""

                    DataApertura = DATA_DUMMY
                    LoginOperatoreApertura = ""

                    SIDFornitoreSupporto = GUID_NULLO
                    SIDContratto = GUID_NULLO
                    SIDPriorità = GUID_NULLO
                    SIDCopertura = GUID_NULLO
                    CodiceChiamataEsterna = ""
                    DataScadenzaAttività = DATA_DUMMY
                    PercentualeCompletamento = 0

                    SIDTipoGruppoSupporto1 = GUID_NULLO
                    SIDTipoGruppoSupporto2 = GUID_NULLO
                    SIDGruppoSupporto = GUID_NULLO

                    DataPrimaAssegnazione = DATA_DUMMY
                    DataAssegnazioneCorrente = DATA_DUMMY
                    LoginOperatorePrimaAssegnazione = ""
                    LoginOperatoreAssegnazioneCorrente = ""
                    LoginOperatoreAssegnato = ""

                    DataAnnullamento = DATA_DUMMY
                    LoginOperatoreAnnullamento = ""

                    DataPrimaLavorazione = DATA_DUMMY
                    LoginOperatorePrimaLavorazione = ""
                    DataLavorazioneCorrente = DATA_DUMMY
                    LoginOperatoreLavorazioneCorrente = ""

                    DataApprovazione = DATA_DUMMY
                    LoginOperatoreApprovazione = ""

                    DataSospensione = DATA_DUMMY
                    LoginOperatoreSospensione = ""
                    SIDSospensione = GUID_NULLO

                    DataChiusura = DATA_DUMMY
                    LoginOperatoreChiusura = ""

                    DataValutazione = DATA_DUMMY
                    LoginOperatoreValutazione = ""
                    Valutazione = 0
                    NoteValutazione = ""

                    SIDTipoSoluzione1 = GUID_NULLO
                    SIDTipoSoluzione2 = GUID_NULLO
                    SIDTipoSoluzione3 = GUID_NULLO
                    NoteSoluzione = ""

                    SIDFlag1 = GUID_NULLO
                    NoteFlag1 = ""
                    SIDFlag2 = GUID_NULLO
                    NoteFlag2 = ""
                    SIDFlag3 = GUID_NULLO
                    NoteFlag3 = ""

                    LoginOperatoreModifica = ""
                    DataModifica = DATA_DUMMY
                End If
                ' Closing the reader frees the connection for the next command, since
                ' SqlConnection allows only one open reader unless MARS is enabled. This line runs
                ' on both the found and not-found paths, but not when an unguarded read above
                ' throws.
                .Close()
            End With
        End If
    End Sub

End Class
