' Looks up display data with one query per method on the class's shared connection and
' transaction. The data covers call types, service groups, operators with their pictures,
' file-extension and object icons, problem types and support-group types. Each method builds a
' SELECT, runs ExecuteReader, reads at most the first row and writes the answer into a ByRef
' argument. A failing ExecuteReader is caught, and its exception message is written into the
' output argument in place of the looked-up text, so callers see the error as if it were data.
' Image lookups return base64 data URIs, ready to be embedded inline.
Imports System.Data.SqlTypes
Imports System.Data.SqlClient
Imports LanleRix.Security.AES
Imports LanleRix.Tools

Partial Friend Class OggettoMail

#Region " Campi "

    Private ST_DescrizioneTipoProblema1_internal As SqlString

#End Region

#Region " Struttura / Supporto "

    ''' <summary>
    ''' Reads the code and description of a call type for one organization; both outputs are trimmed
    ''' and upper-cased, and both receive the same error text if the query fails.
    ''' </summary>
    Private Sub CaricaDatiTipoChiamata(ByVal SIDOrganizzazione As SqlGuid, _
                                       ByVal SIDTipoChiamata As SqlGuid, _
                                       ByRef CodiceTipoChiamata As SqlString, _
                                       ByRef DescrizioneTipoChiamata As SqlString)
        Dim QSTR As String
        Dim CMD As SqlCommand
        Dim DTR As SqlDataReader = Nothing
        Dim Errore As Boolean = False

        QSTR = ""
        QSTR = "Select CodiceTipoChiamata, DescrizioneTipoChiamata"
        QSTR &= " from TipiChiamata"
        ' SqlGuid.ToString gives the hyphenated GUID form, and the quotes let SQL Server convert
        ' it to uniqueidentifier; a null SqlGuid prints as "Null", which fails that conversion and
        ' lands in the error branch below.
        QSTR &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
        QSTR &= "   and SIDTipoChiamata = '" & SIDTipoChiamata.ToString & "'"

        CMD = New SqlCommand(QSTR, ConnessioneSQL_internal)
        ' The connection may carry an open local transaction, and SqlClient refuses to run a
        ' command on it unless the command is enlisted in that same transaction, so every lookup
        ' here sets it.
        CMD.Transaction = TransazioneSQL_internal
        Try
            DTR = CMD.ExecuteReader()
        Catch ex As Exception
            ' Errore skips the reader block, because DTR is still Nothing when ExecuteReader has
            ' thrown.
            Errore = True
            CodiceTipoChiamata = ex.Message
            DescrizioneTipoChiamata = ex.Message
        End Try

        If Not (Errore) Then
            With DTR
                Try
                    ' Only the first matching row is read, so if the organization holds duplicate
                    ' ids the first row the server returns wins.
                    If .HasRows Then
                        .Read()
                        ' For example, " inc " in the table becomes "INC". A NULL column makes
                        ' GetString throw; the Finally still closes the reader and the exception
                        ' reaches the caller.
                        CodiceTipoChiamata = .GetString(0).Trim.ToUpper
                        DescrizioneTipoChiamata = .GetString(1).Trim.ToUpper
                    Else
                        ' No matching row gives empty strings rather than Null, so callers can
                        ' concatenate the results directly.
                        CodiceTipoChiamata = ""
                        DescrizioneTipoChiamata = ""
                    End If
                Finally
                    ' The reader must be closed before another command can run on the same
                    ' connection, so closing in Finally keeps the next Carica call usable even
                    ' when reading fails.
                    .Close()
                End Try
            End With
        End If

    End Sub

    ''' <summary>
    ''' Same pattern as the call-type lookup, but it returns only the description of a service
    ''' group.
    ''' </summary>
    Private Sub CaricaDatiGruppoDiServizi(ByVal SIDOrganizzazione As SqlGuid, _
                                          ByVal SIDGruppoDiServizi As SqlGuid, _
                                          ByRef DescrizioneGruppoDiServizi As SqlString)
        Dim QSTR As String
        Dim CMD As SqlCommand
        Dim DTR As SqlDataReader = Nothing
        Dim Errore As Boolean = False

        QSTR = ""
        QSTR = "Select DescrizioneGruppoDiServizi"
        QSTR &= " from SEGruppiDiServizi"
        QSTR &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
        QSTR &= "   and SIDGruppoDiServizi = '" & SIDGruppoDiServizi.ToString & "'"

        CMD = New SqlCommand(QSTR, ConnessioneSQL_internal)
        CMD.Transaction = TransazioneSQL_internal
        Try
            DTR = CMD.ExecuteReader()
        Catch ex As Exception
            Errore = True
            DescrizioneGruppoDiServizi = ex.Message
        End Try

        If Not (Errore) Then
            With DTR
                Try
                    If .HasRows Then
                        .Read()
                        ' Only trimmed here, not upper-cased, so the description keeps the case
                        ' stored in the table.
                        DescrizioneGruppoDiServizi = .GetString(0).Trim
                    Else
                        DescrizioneGruppoDiServizi = ""
                    End If
                Finally
                    .Close()
                End Try
            End With
        End If

    End Sub

    Private Sub CaricaImmagine64Operatore(ByVal SIDOrganizzazione As SqlGuid, _
                                          ByVal LoginOperatore As System.String, _
                                          ByRef Base64ImmagineOperatore As System.String)
        'Returns the image from an operator login name.
        Dim QSTR As String
        Dim CMD As SqlCommand
        Dim DTR As SqlDataReader = Nothing
        Dim Errore As Boolean = False
        Dim x As Byte()

        QSTR = ""
        ' The organization id is written into the text, while the login is passed as a parameter;
        ' the server function turns both into the picture bytes.
        QSTR = "Select dbo.FNUserImageFromLogin(" & _
               "'" & SIDOrganizzazione.ToString & "'" & _
               ", " & _
               "@LoginOperatore" & _
               ")"


        CMD = New SqlCommand(QSTR, ConnessioneSQL_internal)
        CMD.Transaction = TransazioneSQL_internal
        ' The login is trimmed first, so " mrossi " and "mrossi" look up the same user;
        ' AddWithValue types the parameter from the .NET String.
        CMD.Parameters.AddWithValue("@LoginOperatore", LoginOperatore.ToString.Trim)
        Try
            DTR = CMD.ExecuteReader()
        Catch ex As Exception
            Errore = True
            Base64ImmagineOperatore = ex.Message
        End Try

        If Not (Errore) Then
            With DTR
                If .HasRows Then
                    .Read()
                    Try
                        ' A NULL result comes back as DBNull, which cannot become a Byte array, so
                        ' the cast throws and x falls back to Nothing.
                        x = .GetValue(0)
                    Catch ex As Exception
                        x = Nothing
                    End Try
                    ' When x is Nothing, the output argument is not assigned and keeps whatever
                    ' value the caller passed in.
                    If Not (x Is Nothing) Then
                        Try
                            ' Builds a data URI; for example, the bytes 1, 2, 3 give
                            ' "data:image/png;base64,AQID".
                            Base64ImmagineOperatore = "data:image/png;base64," & Convert.ToBase64String(x)
                        Catch ex As Exception
                            Base64ImmagineOperatore = ""
                        End Try
                    End If
                Else
                    Base64ImmagineOperatore = ""
                End If

                ' Closed outside any Finally, after every branch above has caught its own
                ' exceptions.
                .Close()
            End With
        End If

    End Sub

    Private Sub CaricaDescrizioneOperatore(ByVal SIDOrganizzazione As SqlGuid, _
                                           ByVal LoginOperatore As System.String, _
                                           ByRef DescrizioneOperatore As System.String)
        'Returns the description from an operator login name.
        Dim QSTR As String
        Dim CMD As SqlCommand
        Dim DTR As SqlDataReader = Nothing
        Dim Errore As Boolean = False

        QSTR = ""
        ' Same call shape as the picture lookup, but the server function returns the user's
        ' description text.
        QSTR = "Select dbo.FNUserDescriptionFromLogin(" & _
               "'" & SIDOrganizzazione.ToString & "'" & _
               ", " & _
               "@LoginOperatore" & _
               ")"


        CMD = New SqlCommand(QSTR, ConnessioneSQL_internal)
        CMD.Transaction = TransazioneSQL_internal
        CMD.Parameters.AddWithValue("@LoginOperatore", LoginOperatore.ToString.Trim)
        Try
            DTR = CMD.ExecuteReader()
        Catch ex As Exception
            Errore = True
            DescrizioneOperatore = ex.Message
        End Try

        If Not (Errore) Then
            With DTR
                Try
                    If .HasRows Then
                        .Read()
                        ' A NULL description makes GetString throw; the Finally closes the reader
                        ' and the exception propagates to the caller.
                        DescrizioneOperatore = .GetString(0).Trim()
                    Else
                        DescrizioneOperatore = ""
                    End If
                Finally
                    .Close()
                End Try
            End With
        End If

    End Sub

    ''' <summary>
    ''' Returns the icon for a file extension as a data URI, falling back to the built-in Icona48
    ''' bytes whenever the table gives no row or no readable value. Query errors are the exception:
    ''' they return the error text.
    ''' </summary>
    Private Sub CaricaImmagine64IconaFile(ByVal SIDOrganizzazione As SqlGuid, _
                                        ByVal EstensioneFile As System.String, _
                                        ByRef Base64ImmagineIconaFile As System.String)
        ' Converted from its hex literal on every call, so the fallback icon is always available
        ' even when the table holds no entry.
        Dim Icona48 As Byte() = Funzioni_di_conversione.StringToBinary("0x424D360400000000000036000000280000001000000010000000010020000000000000000000C30E0000C30E00000000000000000000FFFFFFFFFFFFFFFF85888AFF747779FF747779FF747779FF747779FF747779FF747779FF747779FF747779FF747779FF747779FF85888AFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFF747779FFFAFAFAFFFAFAFAFFFAFAFAFFFAFAFAFFFAFAFAFFFAFAFAFFFAFAFAFFFAFAFAFFFAFAFAFFFAFAFAFF747779FFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFF747779FFFAFAFAFFFAFAFAFFFAFAFAFFFAFAFAFFFAFAFAFFFAFAFAFFFAFAFAFFFAFAFAFFFAFAFAFFFAFAFAFF747779FFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFF747779FFFAFAFAFFFAFAFAFFFAFAFAFFFAFAFAFFFAFAFAFFFAFAFAFFFAFAFAFFFAFAFAFFFAFAFAFFFAFAFAFF747779FFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFF747779FFFAFAFAFFFAFAFAFFFAFAFAFFFAFAFAFFFAFAFAFFFAFAFAFFFAFAFAFFFAFAFAFFFAFAFAFFFAFAFAFF747779FFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFF747779FFFAFAFAFFFAFAFAFFFAFAFAFFFAFAFAFFFAFAFAFFFAFAFAFFFAFAFAFFFAFAFAFFFAFAFAFFFAFAFAFF747779FFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFF747779FFFAFAFAFFFAFAFAFFFAFAFAFFFAFAFAFFFAFAFAFFFAFAFAFFFAFAFAFFFAFAFAFFFAFAFAFFFAFAFAFF747779FFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFF747779FFFAFAFAFFFAFAFAFFFAFAFAFFFAFAFAFFFAFAFAFFFAFAFAFFFAFAFAFFFAFAFAFFFAFAFAFFFAFAFAFF747779FFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFF747779FFFAFAFAFFFAFAFAFFFAFAFAFFFAFAFAFFFAFAFAFFFAFAFAFFFAFAFAFFFAFAFAFFFAFAFAFFFAFAFAFF747779FFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFF747779FFFAFAFAFFFAFAFAFFFAFAFAFFFAFAFAFFFAFAFAFFFAFAFAFFFAFAFAFFFAFAFAFFFAFAFAFFFAFAFAFF747779FFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFF747779FFFAFAFAFFFAFAFAFFFAFAFAFFFAFAFAFFFAFAFAFFFAFAFAFFFAFAFAFFFAFAFAFFFAFAFAFFFAFAFAFF747779FFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFF747779FFFAFAFAFFFAFAFAFFFAFAFAFFFAFAFAFFFAFAFAFFFAFAFAFFFAFAFAFFFAFAFAFFFAFAFAFFFAFAFAFF747779FFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFF747779FFFAFAFAFFFAFAFAFFFAFAFAFFFAFAFAFFFAFAFAFFFAFAFAFFFAFAFAFF848789FF747779FF747779FF7D8081FFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFF747779FFFAFAFAFFFAFAFAFFFAFAFAFFFAFAFAFFFAFAFAFFFAFAFAFFFAFAFAFF747779FFE0E1E2FF85888AFFE5E5E5FFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFF747779FFFAFAFAFFFAFAFAFFFAFAFAFFFAFAFAFFFAFAFAFFFAFAFAFFFAFAFAFF747779FF85888AFFE5E5E5FFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFF86888AFF747779FF747779FF747779FF747779FF747779FF747779FF747779FF86888AFFE5E5E5FFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFF")
        Dim QSTR As String
        Dim CMD As SqlCommand
        Dim DTR As SqlDataReader = Nothing
        Dim Errore As Boolean = False
        Dim x As Byte()

        QSTR = ""
        ' Both sides are trimmed and upper-cased, so a stored "PDF" matches an input of " pdf ".
        QSTR = "Select Icona" & _
                " from EstensioniFile" & _
                " where upper(ltrim(rtrim(EstensioneFile))) = upper(ltrim(rtrim(@EstensioneFile)))"

        CMD = New SqlCommand(QSTR, ConnessioneSQL_internal)
        CMD.Transaction = TransazioneSQL_internal
        ' A Nothing extension is replaced by an empty string, so the parameter always carries a
        ' value; an empty string matches only rows whose extension is blank after trimming.
        CMD.Parameters.AddWithValue("@EstensioneFile", If(EstensioneFile, ""))
        Try
            DTR = CMD.ExecuteReader()
        Catch ex As Exception
            ' On a query failure the output holds the error text, not the fallback icon.
            Errore = True
            Base64ImmagineIconaFile = ex.Message
        End Try

        If Not (Errore) Then
            With DTR
                If .HasRows Then
                    .Read()
                    Try
                        x = .GetValue(0)
                    Catch ex As Exception
                        ' A NULL or unconvertible Icona column falls back to the built-in icon
                        ' instead of leaving the output unassigned.
                        x = Icona48
                    End Try
                    If Not (x Is Nothing) Then
                        Try
                            Base64ImmagineIconaFile = "data:image/png;base64," & Convert.ToBase64String(x)
                        Catch ex As Exception
                            ' If encoding fails, the built-in icon is encoded instead, so this
                            ' branch still yields a data URI.
                            Base64ImmagineIconaFile = "data:image/png;base64," & Convert.ToBase64String(Icona48)
                        End Try
                    End If
                Else
                    ' An extension with no row in EstensioniFile also gets the built-in icon.
                    Base64ImmagineIconaFile = "data:image/png;base64," & Convert.ToBase64String(Icona48)
                End If

                .Close()
            End With
        End If

    End Sub

    ''' <summary>
    ''' Picks the icon function that matches the object type and returns its result as a data URI.
    ''' SIDOggetto is a plain Guid, so it cannot be Null, unlike the SqlGuid organization id.
    ''' </summary>
    Private Sub CaricaImmagine64IconaOggetto(ByVal SIDOrganizzazione As SqlGuid, _
                                            ByVal TipoOggetto As TipoOggettoChiamata, _
                                            ByVal SIDOggetto As System.Guid, _
                                            ByRef Base64ImmagineIconaOggetto As System.String)
        Dim QSTR As String
        Dim CMD As SqlCommand
        Dim DTR As SqlDataReader = Nothing
        Dim Errore As Boolean = False
        Dim x As Byte()

        QSTR = ""
        ' Only hardware objects, workstations and enterprise services have a query; any other type
        ' leaves QSTR empty, ExecuteReader then throws, and the catch puts the exception message
        ' in the output.
        Select Case TipoOggetto
            Case TipoOggettoChiamata.OGGETTO_HARDWARE
                QSTR = "Select dbo.FNHardwareObjectIcon(" & _
                        "'" & SIDOrganizzazione.ToString & "'" & _
                        ", " & _
                        "'" & SIDOggetto.ToString & "'" & _
                        ")"

            Case TipoOggettoChiamata.POSTAZIONE
                QSTR = "Select dbo.FNWorkstationIcon(" & _
                       "'" & SIDOrganizzazione.ToString & "'" & _
                       ", " & _
                       "'" & SIDOggetto.ToString & "'" & _
                       ")"

            Case TipoOggettoChiamata.SERVIZIO_ENTERPRISE
                QSTR = "Select dbo.FNEnterpriseServiceIcon(" & _
                       "'" & SIDOrganizzazione.ToString & "'" & _
                       ", " & _
                       "'" & SIDOggetto.ToString & "'" & _
                       ")"
        End Select


        CMD = New SqlCommand(QSTR, ConnessioneSQL_internal)
        CMD.Transaction = TransazioneSQL_internal
        Try
            DTR = CMD.ExecuteReader()
        Catch ex As Exception
            Errore = True
            Base64ImmagineIconaOggetto = ex.Message
        End Try

        If Not (Errore) Then
            With DTR
                If .HasRows Then
                    .Read()
                    Try
                        ' DBNull from the icon function cannot be cast to a Byte array, so x
                        ' becomes Nothing.
                        x = .GetValue(0)
                    Catch ex As Exception
                        x = Nothing
                    End Try
                    ' With no icon bytes the output is left as the caller passed it, as in the
                    ' operator picture lookup.
                    If Not (x Is Nothing) Then
                        Try
                            Base64ImmagineIconaOggetto = "data:image/png;base64," & Convert.ToBase64String(x)
                        Catch ex As Exception
                            Base64ImmagineIconaOggetto = ""
                        End Try
                    End If
                Else
                    ' An empty string signals no icon, unlike the file-icon lookup, which has a
                    ' built-in fallback.
                    Base64ImmagineIconaOggetto = ""
                End If

                .Close()
            End With
        End If

    End Sub

    ''' <summary>
    ''' Gets the display description of the operator assigned within a support group. It passes the
    ''' organization, the two support-group type ids and the group id together with the login.
    ''' </summary>
    Private Sub CaricaDatiOperatoreAssegnato(ByVal SIDOrganizzazione As SqlGuid, _
                                             ByVal SIDTipoGruppoSupporto1 As SqlGuid, _
                                             ByVal SIDTipoGruppoSupporto2 As SqlGuid, _
                                             ByVal SIDGruppoSupporto As SqlGuid, _
                                             ByVal LoginOperatoreAssegnato As SqlString, _
                                             ByRef DescrizioneOperatoreAssegnato As SqlString)
        Dim QSTR As String
        Dim CMD As SqlCommand
        Dim DTR As SqlDataReader = Nothing
        Dim Errore As Boolean = False
        Dim x As Byte()

        QSTR = ""
        ' The four ids go into the text as quoted GUID strings, while the login stays a parameter.
        QSTR = "Select dbo.FNOperatorDescription('" & SIDOrganizzazione.ToString & "',"
        QSTR &= " '" & SIDTipoGruppoSupporto1.ToString & "',"
        QSTR &= " '" & SIDTipoGruppoSupporto2.ToString & "',"
        QSTR &= " '" & SIDGruppoSupporto.ToString & "',"
        ' suser_sid converts the login name into its server SID on the server side, so the
        ' function receives a SID rather than a name.
        QSTR &= " suser_sid(@LoginOperatoreAssegnato))"

        CMD = New SqlCommand(QSTR, ConnessioneSQL_internal)
        CMD.Transaction = TransazioneSQL_internal
        ' SqlString.ToString is trimmed before binding, so surrounding blanks in the login do not
        ' change the SID lookup.
        CMD.Parameters.AddWithValue("@LoginOperatoreAssegnato", LoginOperatoreAssegnato.ToString.Trim)
        Try
            DTR = CMD.ExecuteReader()
        Catch ex As Exception
            Errore = True
            DescrizioneOperatoreAssegnato = ex.Message
        End Try

        If Not (Errore) Then
            With DTR
                If .HasRows Then
                    .Read()
                    Try
                        ' Unlike the table lookups, a NULL description is caught here and becomes
                        ' an empty string instead of throwing.
                        DescrizioneOperatoreAssegnato = .GetString(0).Trim
                    Catch ex As Exception
                        DescrizioneOperatoreAssegnato = ""
                    End Try
                    Try
                        x = .GetValue(1)
                    Catch ex As Exception
                        x = Nothing
                    End Try
                Else
                    ' Without a row, the login name itself stands in as the description.
                    DescrizioneOperatoreAssegnato = LoginOperatoreAssegnato
                End If

                .Close()
            End With
        End If

    End Sub

    ''' <summary>
    ''' Returns the description of a first-level problem type within one organization.
    ''' </summary>
    Private Sub CaricaDatiTipoProblema1(ByVal SIDOrganizzazione As SqlGuid, _
                                        ByVal SIDTipoProblema1 As SqlGuid, _
                                        ByRef DescrizioneTipoProblema1 As SqlString)
        Dim QSTR As String
        Dim CMD As SqlCommand
        Dim DTR As SqlDataReader = Nothing
        Dim Errore As Boolean = False

        QSTR = ""
        QSTR = "Select DescrizioneTipoProblema1"
        QSTR &= " from TipiProblema1"
        QSTR &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
        QSTR &= "   and SIDTipoProblema1 = '" & SIDTipoProblema1.ToString & "'"

        CMD = New SqlCommand(QSTR, ConnessioneSQL_internal)
        CMD.Transaction = TransazioneSQL_internal
        Try
            DTR = CMD.ExecuteReader()
        Catch ex As Exception
            Errore = True
            DescrizioneTipoProblema1 = ex.Message
        End Try

        If Not (Errore) Then
            With DTR
                Try
                    If .HasRows Then
                        .Read()
                        ' Trimmed only; a NULL column throws, and the Finally still closes the
                        ' reader.
                        DescrizioneTipoProblema1 = .GetString(0).Trim
                    Else
                        DescrizioneTipoProblema1 = ""
                    End If
                Finally
                    .Close()
                End Try
            End With
        End If

    End Sub

    ''' <summary>
    ''' Second-level problem types are keyed by their first-level parent as well as their own id, so
    ''' both ids must match the same parent chain or the result is empty.
    ''' </summary>
    Private Sub CaricaDatiTipoProblema2(ByVal SIDOrganizzazione As SqlGuid, _
                                        ByVal SIDTipoProblema1 As SqlGuid, _
                                        ByVal SIDTipoProblema2 As SqlGuid, _
                                        ByRef DescrizioneTipoProblema2 As SqlString)
        Dim QSTR As String
        Dim CMD As SqlCommand
        Dim DTR As SqlDataReader = Nothing
        Dim Errore As Boolean = False

        QSTR = ""
        QSTR = "Select DescrizioneTipoProblema2"
        QSTR &= " from TipiProblema2"
        QSTR &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
        QSTR &= "   and SIDTipoProblema1 = '" & SIDTipoProblema1.ToString & "'"
        ' All three conditions must hold; the same second-level id under a different first-level
        ' type yields no row and an empty description.
        QSTR &= "   and SIDTipoProblema2 = '" & SIDTipoProblema2.ToString & "'"

        CMD = New SqlCommand(QSTR, ConnessioneSQL_internal)
        CMD.Transaction = TransazioneSQL_internal
        Try
            DTR = CMD.ExecuteReader()
        Catch ex As Exception
            Errore = True
            DescrizioneTipoProblema2 = ex.Message
        End Try

        If Not (Errore) Then
            With DTR
                Try
                    If .HasRows Then
                        .Read()
                        DescrizioneTipoProblema2 = .GetString(0).Trim
                    Else
                        DescrizioneTipoProblema2 = ""
                    End If
                Finally
                    .Close()
                End Try
            End With
        End If

    End Sub

    ''' <summary>
    ''' Third-level problem types need the whole chain of parents: organization, level 1, level 2
    ''' and level 3.
    ''' </summary>
    Private Sub CaricaDatiTipoProblema3(ByVal SIDOrganizzazione As SqlGuid, _
                                        ByVal SIDTipoProblema1 As SqlGuid, _
                                        ByVal SIDTipoProblema2 As SqlGuid, _
                                        ByVal SIDTipoProblema3 As SqlGuid, _
                                        ByRef DescrizioneTipoProblema3 As SqlString)
        Dim QSTR As String
        Dim CMD As SqlCommand
        Dim DTR As SqlDataReader = Nothing
        Dim Errore As Boolean = False

        QSTR = ""
        QSTR = "Select DescrizioneTipoProblema3"
        QSTR &= " from TipiProblema3"
        QSTR &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
        QSTR &= "   and SIDTipoProblema1 = '" & SIDTipoProblema1.ToString & "'"
        QSTR &= "   and SIDTipoProblema2 = '" & SIDTipoProblema2.ToString & "'"
        ' A row is found only when all four ids match, for example a level-3 id paired with the
        ' wrong level-2 parent returns an empty string.
        QSTR &= "   and SIDTipoProblema3 = '" & SIDTipoProblema3.ToString & "'"

        CMD = New SqlCommand(QSTR, ConnessioneSQL_internal)
        CMD.Transaction = TransazioneSQL_internal
        Try
            DTR = CMD.ExecuteReader()
        Catch ex As Exception
            Errore = True
            DescrizioneTipoProblema3 = ex.Message
        End Try

        If Not (Errore) Then
            With DTR
                Try
                    If .HasRows Then
                        .Read()
                        DescrizioneTipoProblema3 = .GetString(0).Trim
                    Else
                        DescrizioneTipoProblema3 = ""
                    End If
                Finally
                    .Close()
                End Try
            End With
        End If

    End Sub

    ''' <summary>
    ''' Returns the description of a first-level support-group type, with the same empty-on-missing
    ''' and message-on-error rules as the other lookups.
    ''' </summary>
    Private Sub CaricaDatiTipoGruppoSupporto1(ByVal SIDOrganizzazione As SqlGuid, _
                                              ByVal SIDTipoGruppoSupporto1 As SqlGuid, _
                                              ByRef DescrizioneTipoGruppoSupporto1 As SqlString)
        Dim QSTR As String
        Dim CMD As SqlCommand
        Dim DTR As SqlDataReader = Nothing
        Dim Errore As Boolean = False

        QSTR = ""
        QSTR = "Select DescrizioneTipoGruppoSupporto1"
        QSTR &= " from TipiGruppoSupporto1"
        QSTR &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
        QSTR &= "   and SIDTipoGruppoSupporto1 = '" & SIDTipoGruppoSupporto1.ToString & "'"

        CMD = New SqlCommand(QSTR, ConnessioneSQL_internal)
        CMD.Transaction = TransazioneSQL_internal
        Try
            DTR = CMD.ExecuteReader()
        Catch ex As Exception
            Errore = True
            DescrizioneTipoGruppoSupporto1 = ex.Message
        End Try

        If Not (Errore) Then
            With DTR
                Try
                    If .HasRows Then
                        .Read()
                        DescrizioneTipoGruppoSupporto1 = .GetString(0).Trim
                    Else
                        DescrizioneTipoGruppoSupporto1 = ""
                    End If
                Finally
                    .Close()
                End Try
            End With
        End If

    End Sub

    ''' <summary>
    ''' Second-level support-group types are filtered by their first-level parent too, so the pair
    ''' of ids must belong together.
    ''' </summary>
    Private Sub CaricaDatiTipoGruppoSupporto2(ByVal SIDOrganizzazione As SqlGuid, _
                                              ByVal SIDTipoGruppoSupporto1 As SqlGuid, _
                                              ByVal SIDTipoGruppoSupporto2 As SqlGuid, _
                                              ByRef DescrizioneTipoGruppoSupporto2 As SqlString)
        Dim QSTR As String
        Dim CMD As SqlCommand
        Dim DTR As SqlDataReader = Nothing
        Dim Errore As Boolean = False

        QSTR = ""
        QSTR = "Select DescrizioneTipoGruppoSupporto2"
        QSTR &= " from TipiGruppoSupporto2"
        QSTR &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
        QSTR &= "   and SIDTipoGruppoSupporto1 = '" & SIDTipoGruppoSupporto1.ToString & "'"
        ' When the level-2 id is not under the given level-1 type, no row matches and the
        ' description becomes an empty string.
        QSTR &= "   and SIDTipoGruppoSupporto2 = '" & SIDTipoGruppoSupporto2.ToString & "'"

        CMD = New SqlCommand(QSTR, ConnessioneSQL_internal)
        CMD.Transaction = TransazioneSQL_internal
        Try
            DTR = CMD.ExecuteReader()
        Catch ex As Exception
            Errore = True
            DescrizioneTipoGruppoSupporto2 = ex.Message
        End Try

        If Not (Errore) Then
            With DTR
                Try
                    If .HasRows Then
                        .Read()
                        DescrizioneTipoGruppoSupporto2 = .GetString(0).Trim
                    Else
                        DescrizioneTipoGruppoSupporto2 = ""
                    End If
                Finally
                    .Close()
                End Try
            End With
        End If

    End Sub

#End Region

End Class
