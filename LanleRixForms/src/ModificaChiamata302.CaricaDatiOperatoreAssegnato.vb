' Fills the assignment part of a call edit control: it reads the support group, the assignment
' date and the two operator logins from the call history, looks up the assigned operator's
' description, and rebuilds the support group combo with the call's group selected. Each history
' lookup tries the StoricoChiamate table first and then three views in a fixed order. The chain
' moves to the next source only when ExecuteReader throws, and the closed-calls view comes last.
' Results are stored in class fields (SIDGruppoSupporto, DataAssegnazione, the logins, the
' description) and copied from there into labels. The description lookup runs only when
' DataAssegnazione is not DATA_DUMMY. The three button handlers change the call's suspension or
' closure through a dialog or stored procedures, and on success raise ValoriGiàModificati and
' reload the affected data.
Imports LanleRix.StoredProcedures
Imports LanleRix.ImageControls
Imports LanleRix.ModuliComuni
Imports LanleRix.IconeHardware

Imports DormeNix.Metadata.RelazioneOggetti
Imports BrariDex.MetodiRemoti
Imports LanleRixCon.Metodiremoti
Imports DormeNix.Metadata.Parametro
Imports LanleRix.ModuliStampa.StampaModuliDoc


Partial Public Class ModificaChiamata302
    Inherits System.Windows.Forms.UserControl

    'Chiamata selezionata

    'Assegnazione

    'Sospensione

    'GruppoSupporto

    'Sospensione

    Private Sub CaricaDatiOperatoreAssegnato()

        'Importante:
        'nello Storico delle chiamate possono esistere molteplici eventi di Storico aventi come data di assegnazione
        'il valore DATA_DUMMY. Questi eventi di storico sono di tipo Sospesa o chiusa e norminamente possono avere
        'unicamente:
        '- lo stato Sospesa (la chiamata le può passare al massimo a Risolta)
        '- lo stato Chiusure (la chiamata non può fare transizioni verso altri stati)
        'I valori di DataAssegnazione, OperatoreAssegnazione e OperatoreAssegnato non sono quindi settati in questi
        'eventi. Inoltre questi eventi possono contenere informazioni sulla visibitilità verso gruppi e operatori diversi
        'della chiamata
        'Gli eventi che possono contenere i dati di assegnazione sono quelli aventi DataAssegnazione avente un valore
        'diverso da DATA_DUMMY, di tipo aperta non annullata, risolta e sospesa

        Dim MyConnection As System.Data.SqlClient.SqlConnection
        ' Every query in this method shares one connection and reuses the same MyCommand and
        ' MyDataReader variables. ConnectionBroken first records a failed Open, then means 'this
        ' query threw', and is reset before each new attempt. MsgErrore keeps the text of the
        ' latest failure.
        Dim MyCommand As SqlClient.SqlCommand
        Dim MyDataReader As SqlClient.SqlDataReader
        Dim ConnectionBroken As Boolean
        Dim MsgErrore As String
        Dim StringaInformazioniGruppoSupporto As String
        Dim StringaStorico As String
        Dim StringaStoricoNonAssegnate As String
        Dim StringaStoricoAssegnate As String
        Dim StringaStoricoChiuse As String
        ' ErroreStato becomes True when a source answers with no rows while the call is not marked
        ' as closed, and it forces one extra query on the closed-calls view. It is never reset
        ' between the two lookups.
        Dim ErroreStato As Boolean
        ' ChiamataChiusa is set only when a chain falls through to the closed-calls view, so an
        ' empty answer from that view is accepted without raising ErroreStato. It carries over
        ' into the description lookup.
        Dim ChiamataChiusa As Boolean

        MsgErrore = ""
        ErroreStato = False
        ChiamataChiusa = False

        'Abilitazione
        ButtonAssegnaChiamata.Enabled = True

        'Aggiornamento GruppiSuppporto
        Dim GUIDTemp As Guid
        Dim ICTemp As LanleRix.ImageControls.ImageControlItem
        Dim I As Integer
        Dim IImageComboGruppiSupporto As Integer

        IImageComboGruppiSupporto = 0
        I = 0
        ' If Open fails, the whole body below is skipped, so the combo stays empty and no message
        ' is shown.
        ImageComboGruppiSupporto.Clear()

        ' The connection string is built from the server and database names held by the control. A
        ' failure in Open is caught rather than thrown and only sets ConnectionBroken and
        ' MsgErrore.
        MyConnection = New System.Data.SqlClient.SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
        Try
            MyConnection.Open()
        Catch ErrorVariable As Exception
            ConnectionBroken = True
            MsgErrore = ErrorVariable.Message
        End Try

        If ConnectionBroken = False Then

            'La ricerca viene effettuata prima sullo Storico e poi, in successione, sulle VIEW
            'per cui è lecito entrare: un operatore che non è Supervisor di Gruppo può così
            'rivedere una sua chiamata assegnata
            StringaStorico = "Select SIDGruppoSupporto, DataAssegnazione,"
            StringaStorico = StringaStorico & " suser_sname(StoricoChiamate.SIDOperatoreAssegnazione),"
            StringaStorico = StringaStorico & " suser_sname(StoricoChiamate.SIDOperatoreAssegnato)"
            StringaStorico = StringaStorico & " from StoricoChiamate"
            ' Every query identifies the call by organization GUID, reference year and call number
            ' concatenated into the SQL text. The four texts differ only in their source, so each
            ' returns the same columns: group GUID, assignment date, assigning login and assigned
            ' login.
            StringaStorico = StringaStorico & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
            StringaStorico = StringaStorico & "   and AnnoRiferimento = " & AnnoRiferimento
            StringaStorico = StringaStorico & "   and NumeroChiamata = " & NumeroChiamata

            StringaStoricoNonAssegnate = "Select SIDGruppoSupporto, DataAssegnazione,"
            StringaStoricoNonAssegnate = StringaStoricoNonAssegnate & " suser_sname(VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOperatoreAssegnazione),"
            StringaStoricoNonAssegnate = StringaStoricoNonAssegnate & " suser_sname(VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOperatoreAssegnato)"
            StringaStoricoNonAssegnate = StringaStoricoNonAssegnate & " from VWStoricoChiamateNonAssegnateEAssegnateAMe"
            StringaStoricoNonAssegnate = StringaStoricoNonAssegnate & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
            StringaStoricoNonAssegnate = StringaStoricoNonAssegnate & "   and AnnoRiferimento = " & AnnoRiferimento
            StringaStoricoNonAssegnate = StringaStoricoNonAssegnate & "   and NumeroChiamata = " & NumeroChiamata

            StringaStoricoAssegnate = "Select SIDGruppoSupporto, DataAssegnazione,"
            StringaStoricoAssegnate = StringaStoricoAssegnate & " suser_sname(VWStoricoChiamateAssegnateAMe.SIDOperatoreAssegnazione),"
            StringaStoricoAssegnate = StringaStoricoAssegnate & " suser_sname(VWStoricoChiamateAssegnateAMe.SIDOperatoreAssegnato)"
            StringaStoricoAssegnate = StringaStoricoAssegnate & " from VWStoricoChiamateAssegnateAMe"
            StringaStoricoAssegnate = StringaStoricoAssegnate & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
            StringaStoricoAssegnate = StringaStoricoAssegnate & "   and AnnoRiferimento = " & AnnoRiferimento
            StringaStoricoAssegnate = StringaStoricoAssegnate & "   and NumeroChiamata = " & NumeroChiamata

            StringaStoricoChiuse = "Select SIDGruppoSupporto, DataAssegnazione,"
            StringaStoricoChiuse = StringaStoricoChiuse & " suser_sname(VWStoricoChiamateChiuse.SIDOperatoreAssegnazione),"
            StringaStoricoChiuse = StringaStoricoChiuse & " suser_sname(VWStoricoChiamateChiuse.SIDOperatoreAssegnato)"
            StringaStoricoChiuse = StringaStoricoChiuse & " from VWStoricoChiamateChiuse"
            StringaStoricoChiuse = StringaStoricoChiuse & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
            StringaStoricoChiuse = StringaStoricoChiuse & "   and AnnoRiferimento = " & AnnoRiferimento
            StringaStoricoChiuse = StringaStoricoChiuse & "   and NumeroChiamata = " & NumeroChiamata

            ' The fallback is driven only by exceptions. A source that answers with zero rows does
            ' not pass control to the next view; that case is handled later through ErroreStato.
            MyCommand = New SqlClient.SqlCommand(StringaStorico, MyConnection)
            Try
                MyDataReader = MyCommand.ExecuteReader
            Catch ErrorVariable As Exception
                ConnectionBroken = True
                MsgErrore = ErrorVariable.Message
            End Try

            ' Each nested level runs only if the previous ExecuteReader threw. A failed
            ' ExecuteReader leaves no reader open, so the next command can reuse the same
            ' connection.
            If ConnectionBroken Then

                ConnectionBroken = False

                MyCommand = New SqlClient.SqlCommand(StringaStoricoNonAssegnate, MyConnection)
                Try
                    MyDataReader = MyCommand.ExecuteReader
                Catch ErrorVariable As Exception
                    ConnectionBroken = True
                    MsgErrore = ErrorVariable.Message
                End Try

                If ConnectionBroken Then

                    ConnectionBroken = False

                    MyCommand = New SqlClient.SqlCommand(StringaStoricoAssegnate, MyConnection)
                    Try
                        MyDataReader = MyCommand.ExecuteReader
                    Catch ErrorVariable As Exception
                        ConnectionBroken = True
                        MsgErrore = ErrorVariable.Message
                    End Try

                    If ConnectionBroken Then

                        ConnectionBroken = False
                        ' Falling through to the closed-calls view is what marks the call as
                        ' closed for the rest of the method.
                        ChiamataChiusa = True

                        MyCommand = New SqlClient.SqlCommand(StringaStoricoChiuse, MyConnection)
                        Try
                            MyDataReader = MyCommand.ExecuteReader
                        Catch ErrorVariable As Exception
                            ConnectionBroken = True
                            MsgErrore = ErrorVariable.Message
                        End Try

                    End If

                End If

            End If

            ' If all four sources threw, no label is touched here. DataAssegnazione and the logins
            ' keep the values they already had, and those values then decide whether the
            ' description lookup runs.
            If Not ConnectionBroken Then

                With MyDataReader

                    If .HasRows() Then

                        ' Only the first row is read. The queries have no order by, so when
                        ' several history events match, the server's row order decides which event
                        ' is used.
                        .Read()

                        SIDGruppoSupporto = .GetGuid(0)

                        Try

                            ' GetDateTime throws on a NULL column, so a missing assignment date is
                            ' mapped to DATA_DUMMY, the same marker the history uses for events
                            ' without assignment data.
                            DataAssegnazione = .GetDateTime(1)

                        Catch exc As Exception

                            DataAssegnazione = ModuloFunzioni.DATA_DUMMY

                        End Try

                        ' With DATA_DUMMY both logins are cleared. Otherwise each login is read in
                        ' its own Try, so one unreadable login does not hide the other.
                        If DataAssegnazione <> ModuloFunzioni.DATA_DUMMY Then

                            Try

                                LoginOperatoreAssegnazione = .GetString(2)

                            Catch exc As Exception


                                ' '---\---' replaces a login that cannot be read as a string, for
                                ' example when the column is NULL.
                                LoginOperatoreAssegnazione = "---\---"

                            End Try

                            Try

                                LoginOperatoreAssegnato = .GetString(3)

                            Catch exc As Exception

                                LoginOperatoreAssegnato = "---\---"

                            End Try

                        Else

                            LoginOperatoreAssegnazione = ""

                            LoginOperatoreAssegnato = ""

                        End If

                    Else

                        'se la chiamata è in visibilità da operatore assegnato non basta cercarla nella Storico delle Non Assegnate
                        If ChiamataChiusa = False Then ErroreStato = True

                    End If

                    ' The reader must be closed before the next ExecuteReader on this connection,
                    ' because a SqlConnection allows only one open reader at a time unless
                    ' multiple active result sets are enabled.
                    .Close()

                End With

                ' An empty answer from a non-closed source is retried once on the closed-calls
                ' view, and here MsgErrore is appended to rather than replaced. If this retry also
                ' returns no rows, every field keeps its earlier value.
                If ErroreStato = True Then

                    ConnectionBroken = False

                    MyCommand = New SqlClient.SqlCommand(StringaStoricoChiuse, MyConnection)
                    Try
                        MyDataReader = MyCommand.ExecuteReader
                    Catch ErrorVariable As Exception
                        ConnectionBroken = True
                        MsgErrore = MsgErrore & " - " & ErrorVariable.Message
                    End Try

                    If Not ConnectionBroken Then

                        With MyDataReader

                            If .HasRows Then

                                .Read()

                                SIDGruppoSupporto = .GetGuid(0)

                                Try

                                    DataAssegnazione = .GetDateTime(1)

                                Catch exc As Exception

                                    DataAssegnazione = ModuloFunzioni.DATA_DUMMY

                                End Try

                                If DataAssegnazione <> ModuloFunzioni.DATA_DUMMY Then

                                    Try

                                        LoginOperatoreAssegnazione = .GetString(2)

                                    Catch exc As Exception


                                        LoginOperatoreAssegnazione = "---\---"

                                    End Try

                                    Try

                                        LoginOperatoreAssegnato = .GetString(3)

                                    Catch exc As Exception

                                        LoginOperatoreAssegnato = "---\---"

                                    End Try

                                Else

                                    LoginOperatoreAssegnazione = ""

                                    LoginOperatoreAssegnato = ""

                                End If

                            End If

                            .Close()

                        End With

                    End If

                End If

                ' The labels show whatever the fields hold after the queries, including the
                ' '---\---' placeholder or empty strings.
                LabelOperatoreAssegnato2.Text = LoginOperatoreAssegnato
                LabelOperatoreAssegnazione2.Text = LoginOperatoreAssegnazione

                'se DataAssegnazione è DATA_DUMMY la data non viene mostrata
                If DataAssegnazione <> ModuloFunzioni.DATA_DUMMY Then

                    ' FormatoDataOraLunga_internal is the pattern VB Format uses for the long
                    ' date-time text.
                    LabelDataAssegnazione2.Text = Format(DataAssegnazione, FormatoDataOraLunga_internal)

                Else

                    LabelDataAssegnazione2.Text = ""

                End If

            End If

            'Ricerca in GruppiSupportoOperatori del DescrizioneOperatore in base al LoginOperatoreAssegnato

            ConnectionBroken = False

            ' The description lookup joins each of the same four sources to
            ' GruppiSupportoOperatori on organization, support group and assigned operator SID. It
            ' is skipped when there is no assignment date, and then the label is blanked.
            If DataAssegnazione <> ModuloFunzioni.DATA_DUMMY Then

                StringaStorico = "Select GruppiSupportoOperatori.DescrizioneOperatore as DescrizioneOperatore"
                StringaStorico = StringaStorico & " from StoricoChiamate"
                StringaStorico = StringaStorico & " inner join GruppiSupportoOperatori"
                StringaStorico = StringaStorico & "   on (StoricoChiamate.SIDOrganizzazione = GruppiSupportoOperatori.SIDOrganizzazione"
                StringaStorico = StringaStorico & "   and StoricoChiamate.SIDGruppoSupporto = GruppiSupportoOperatori.SIDGruppoSupporto"
                StringaStorico = StringaStorico & "   and StoricoChiamate.SIDOperatoreAssegnato = GruppiSupportoOperatori.SIDOperatoreNT)"
                StringaStorico = StringaStorico & " where StoricoChiamate.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                StringaStorico = StringaStorico & "   and StoricoChiamate.AnnoRiferimento = " & AnnoRiferimento
                StringaStorico = StringaStorico & "   and StoricoChiamate.NumeroChiamata = " & NumeroChiamata

                StringaStoricoNonAssegnate = "Select GruppiSupportoOperatori.DescrizioneOperatore as DescrizioneOperatore"
                StringaStoricoNonAssegnate = StringaStoricoNonAssegnate & " from VWStoricoChiamateNonAssegnateEAssegnateAMe"
                StringaStoricoNonAssegnate = StringaStoricoNonAssegnate & " inner join GruppiSupportoOperatori"
                StringaStoricoNonAssegnate = StringaStoricoNonAssegnate & "   on (VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOrganizzazione = GruppiSupportoOperatori.SIDOrganizzazione"
                StringaStoricoNonAssegnate = StringaStoricoNonAssegnate & "   and VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDGruppoSupporto = GruppiSupportoOperatori.SIDGruppoSupporto"
                StringaStoricoNonAssegnate = StringaStoricoNonAssegnate & "   and VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOperatoreAssegnato = GruppiSupportoOperatori.SIDOperatoreNT)"
                StringaStoricoNonAssegnate = StringaStoricoNonAssegnate & " where VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                StringaStoricoNonAssegnate = StringaStoricoNonAssegnate & "   and VWStoricoChiamateNonAssegnateEAssegnateAMe.AnnoRiferimento = " & AnnoRiferimento
                StringaStoricoNonAssegnate = StringaStoricoNonAssegnate & "   and VWStoricoChiamateNonAssegnateEAssegnateAMe.NumeroChiamata = " & NumeroChiamata

                StringaStoricoAssegnate = "Select GruppiSupportoOperatori.DescrizioneOperatore as DescrizioneOperatore"
                StringaStoricoAssegnate = StringaStoricoAssegnate & " from VWStoricoChiamateAssegnateAMe"
                StringaStoricoAssegnate = StringaStoricoAssegnate & " inner join GruppiSupportoOperatori"
                StringaStoricoAssegnate = StringaStoricoAssegnate & "   on (VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = GruppiSupportoOperatori.SIDOrganizzazione"
                StringaStoricoAssegnate = StringaStoricoAssegnate & "   and VWStoricoChiamateAssegnateAMe.SIDGruppoSupporto = GruppiSupportoOperatori.SIDGruppoSupporto"
                StringaStoricoAssegnate = StringaStoricoAssegnate & "   and VWStoricoChiamateAssegnateAMe.SIDOperatoreAssegnato = GruppiSupportoOperatori.SIDOperatoreNT)"
                StringaStoricoAssegnate = StringaStoricoAssegnate & " where VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                StringaStoricoAssegnate = StringaStoricoAssegnate & "   and VWStoricoChiamateAssegnateAMe.AnnoRiferimento = " & AnnoRiferimento
                StringaStoricoAssegnate = StringaStoricoAssegnate & "   and VWStoricoChiamateAssegnateAMe.NumeroChiamata = " & NumeroChiamata

                StringaStoricoChiuse = "Select GruppiSupportoOperatori.DescrizioneOperatore as DescrizioneOperatore"
                StringaStoricoChiuse = StringaStoricoChiuse & " from VWStoricoChiamateChiuse"
                StringaStoricoChiuse = StringaStoricoChiuse & " inner join GruppiSupportoOperatori"
                StringaStoricoChiuse = StringaStoricoChiuse & "   on (VWStoricoChiamateChiuse.SIDOrganizzazione = GruppiSupportoOperatori.SIDOrganizzazione"
                StringaStoricoChiuse = StringaStoricoChiuse & "   and VWStoricoChiamateChiuse.SIDGruppoSupporto = GruppiSupportoOperatori.SIDGruppoSupporto"
                StringaStoricoChiuse = StringaStoricoChiuse & "   and VWStoricoChiamateChiuse.SIDOperatoreAssegnato = GruppiSupportoOperatori.SIDOperatoreNT)"
                StringaStoricoChiuse = StringaStoricoChiuse & " where VWStoricoChiamateChiuse.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                StringaStoricoChiuse = StringaStoricoChiuse & "   and VWStoricoChiamateChiuse.AnnoRiferimento = " & AnnoRiferimento
                StringaStoricoChiuse = StringaStoricoChiuse & "   and VWStoricoChiamateChiuse.NumeroChiamata = " & NumeroChiamata

                ' This is the same exception-driven chain as in the first lookup. ChiamataChiusa
                ' and ErroreStato are not reset, so they may already hold values from the first
                ' lookup.
                MyCommand = New SqlClient.SqlCommand(StringaStorico, MyConnection)

                Try
                    MyDataReader = MyCommand.ExecuteReader
                Catch ex As Exception
                    ConnectionBroken = True
                    MsgErrore = ex.Message
                End Try


                If ConnectionBroken Then

                    ConnectionBroken = False

                    MyCommand = New SqlClient.SqlCommand(StringaStoricoNonAssegnate, MyConnection)

                    Try
                        MyDataReader = MyCommand.ExecuteReader
                    Catch ex As Exception
                        ConnectionBroken = True
                        MsgErrore = ex.Message
                    End Try


                    If ConnectionBroken Then

                        ConnectionBroken = False

                        MyCommand = New SqlClient.SqlCommand(StringaStoricoAssegnate, MyConnection)

                        Try
                            MyDataReader = MyCommand.ExecuteReader
                        Catch ex As Exception
                            ConnectionBroken = True
                            MsgErrore = ex.Message
                        End Try


                        If ConnectionBroken Then

                            ChiamataChiusa = True
                            ConnectionBroken = False

                            MyCommand = New SqlClient.SqlCommand(StringaStoricoChiuse, MyConnection)

                            Try
                                MyDataReader = MyCommand.ExecuteReader
                            Catch ex As Exception
                                ConnectionBroken = True
                                MsgErrore = ex.Message
                            End Try

                        End If

                    End If

                End If

                ' If ErroreStato was already set by the first lookup, the closed-view retry below
                ' runs even when this source returned rows, and the retry's result overwrites the
                ' description.
                If ConnectionBroken = False Then

                    With MyDataReader

                        If .HasRows() Then

                            .Read()

                            ' The description is trimmed of leading and trailing spaces before it
                            ' is stored in the field and shown.
                            DescrizioneOperatoreAssegnato = Trim$(.GetString(0))

                        ElseIf ChiamataChiusa = False Then

                            ErroreStato = True

                        End If

                        .Close()

                    End With

                    ' In this retry, an empty result clears the description. A failure of the
                    ' retry leaves the previous description in place, and the label is still
                    ' painted black.
                    If ErroreStato = True Then

                        ConnectionBroken = False

                        MyCommand = New SqlClient.SqlCommand(StringaStoricoChiuse, MyConnection)

                        Try
                            MyDataReader = MyCommand.ExecuteReader
                        Catch ex As Exception
                            ConnectionBroken = True
                            MsgErrore = MsgErrore & " - " & ex.Message
                        End Try

                        If Not ConnectionBroken Then

                            With MyDataReader

                                If .HasRows Then

                                    .Read()

                                    DescrizioneOperatoreAssegnato = Trim$(.GetString(0))

                                Else

                                    DescrizioneOperatoreAssegnato = ""

                                End If

                                .Close()

                            End With

                        End If

                    End If

                    LabelDescrizioneOperatoreAssegnato.ForeColor = System.Drawing.Color.Black
                    LabelDescrizioneOperatoreAssegnato.Text = DescrizioneOperatoreAssegnato

                Else

                    ' The label turns red with the access-denied text only when all four
                    ' description queries threw.
                    LabelDescrizioneOperatoreAssegnato.ForeColor = System.Drawing.Color.Red
                    LabelDescrizioneOperatoreAssegnato.Text = My.Resources.ACCESSO_NEGATO

                End If

                'Fine Ricerca in GruppiSupportoOperatori del DescrizioneOperatore in base al LoginOperatoreAssegnato

            Else

                LabelDescrizioneOperatoreAssegnato.Text = ""

            End If

            ' The group list below runs even when both lookups failed, so the combo is always
            ' rebuilt once the connection is open.
            ConnectionBroken = False

            'Ricerca del Gruppo di Supporto assegnato alla chiamata

            'Inserimento gruppo di supporto non definito in ImageComboGruppiSupporto
            ImageComboGruppiSupporto.Clear()
            ' The combo is cleared again and rebuilt with a fixed 'not defined' entry at index 0,
            ' tagged with GUID_SISTEMA.
            IImageComboGruppiSupporto = 0

            ICTemp = New LanleRix.ImageControls.ImageControlItem()
            ICTemp.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_GRUPPOSUPPORTO)
            ICTemp.Text = My.Resources.Gruppo_di_supporto_non_definito
            ICTemp.Tag = ModuloFunzioni.GUID_SISTEMA
            ImageComboGruppiSupporto.AddItem(ICTemp)
            If SIDGruppoSupporto = ModuloFunzioni.GUID_SISTEMA Then I = IImageComboGruppiSupporto
            IImageComboGruppiSupporto += 1

            StringaInformazioniGruppoSupporto = "Select SIDGruppoSupporto, DescrizioneGruppoSupporto"
            StringaInformazioniGruppoSupporto = StringaInformazioniGruppoSupporto & " from GruppiSupporto"
            StringaInformazioniGruppoSupporto = StringaInformazioniGruppoSupporto & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
            ' GUID_SISTEMA is left out because the 'not defined' entry already stands for it. The
            ' remaining groups come sorted by description, so combo indices follow that order.
            StringaInformazioniGruppoSupporto = StringaInformazioniGruppoSupporto & "   and SIDGruppoSupporto <> '" & ModuloFunzioni.GUID_SISTEMA.ToString & "'"
            StringaInformazioniGruppoSupporto = StringaInformazioniGruppoSupporto & " order by DescrizioneGruppoSupporto"

            MyCommand = New SqlClient.SqlCommand(StringaInformazioniGruppoSupporto, MyConnection)

            Try
                MyDataReader = MyCommand.ExecuteReader
            Catch ex As Exception
                ConnectionBroken = True
                MsgErrore = ex.Message
            End Try

            If ConnectionBroken = False Then

                With MyDataReader

                    If .HasRows Then

                        Do While .Read()

                            GUIDTemp = .GetGuid(0)
                            ' DescrizioneGruppoSupporto is a class field, so after the loop it
                            ' holds the description of the last group read, not of the call's
                            ' group.
                            DescrizioneGruppoSupporto = Trim$(.GetString(1))
                            ICTemp = New LanleRix.ImageControls.ImageControlItem
                            ICTemp.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_GRUPPOSUPPORTO)
                            ICTemp.Text = DescrizioneGruppoSupporto
                            ICTemp.Tag = GUIDTemp
                            ImageComboGruppiSupporto.AddItem(ICTemp)
                            If GUIDTemp.ToString = SIDGruppoSupporto.ToString Then I = IImageComboGruppiSupporto

                            IImageComboGruppiSupporto += 1

                        Loop

                    End If

                    .Close()

                End With

            Else

                ' Only a failure of this group query is shown to the user. Failures in the two
                ' lookups above show up only through the labels.
                MsgBox(MsgErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)

            End If 'If ConnectionBroken = False Then

            ImageComboGruppiSupporto.SelectedIndex = I

            ' The connection is closed only inside this branch, which is the only path where Open
            ' succeeded.
            MyConnection.Close()

        End If

    End Sub

    ''' <summary>
    ''' Shows the suspension dialog for the current call. Only a True return counts as a change: the
    ''' parent is then notified, and suspension, state and genealogy data are reloaded in that
    ''' order.
    ''' </summary>
    Private Sub ButtonSospendiChiamata_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSospendiChiamata.Click

        Dim FormSospensioneChiamata As New FormSospensioneChiamata250

        If FormSospensioneChiamata.ShowDialogConDati(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, VersioneDataBase_internal, SIDOrganizzazione, AnnoRiferimento, NumeroChiamata, FormatoDataOraLunga_internal) Then

            RaiseEvent ValoriGiàModificati()
            CaricaDatiSospensioneChiamata()
            CaricaDatiStatoChiamata()
            CaricaDatiGenealogia()

        End If

        ' The dialog is disposed whether or not it returned True.
        FormSospensioneChiamata.Dispose()

    End Sub


    Private Sub ButtonRiattivaChiamata_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonRiattivaChiamata.Click

        Dim FormSospensioneChiamata As New FormSospensioneChiamata250

        ' Reactivation clears the suspension reason and note first. The procedures below receive
        ' these cleared values, and the same fields are reloaded afterwards.
        SIDSospensione = ModuloFunzioni.GUID_NULLO
        NoteSospensione = ""

        ' The outcome is read afterwards from ErroreProcedura and NumeroErroreProcedura on
        ' LogiXSP_internal rather than from a return value.
        LogiXSP_internal.SPChiamataSospendi(NomeServer_internal,
                                            NomeDataBase_internal,
                                            False,
                                            SIDOrganizzazione,
                                            ModuloFunzioni.GUID_NULLO,
                                            AnnoRiferimento,
                                            NumeroChiamata,
                                            SIDSospensione,
                                            NoteSospensione,
                                            False)

        ' Only this first-success path skips CaricaDatiGenealogia; the path through error 1001
        ' reloads genealogy as well.
        If LogiXSP_internal.ErroreProcedura = False Then

            RaiseEvent ValoriGiàModificati()
            CaricaDatiSospensioneChiamata()
            CaricaDatiStatoChiamata()
            'Non ci sono dati di genealogia

        ElseIf LogiXSP_internal.NumeroErroreProcedura = 1001 Then

            ' After error number 1001, a second attempt goes through SPChiamataSospendiPropria
            ' with the same call key and the cleared values. Any other error is shown at once.
            LogiXSP_internal.SPChiamataSospendiPropria(NomeServer_internal,
                                         NomeDataBase_internal,
                                         SIDOrganizzazione,
                                         AnnoRiferimento,
                                         NumeroChiamata,
                                         SIDSospensione,
                                         NoteSospensione)

            If LogiXSP_internal.ErroreProcedura = False Then

                RaiseEvent ValoriGiàModificati()
                CaricaDatiSospensioneChiamata()
                CaricaDatiStatoChiamata()
                CaricaDatiGenealogia()

            Else

                ' DescrizioneErrore holds the message of whichever procedure call failed last.
                MsgBox(LogiXSP_internal.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)

            End If

        Else

            MsgBox(LogiXSP_internal.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)

        End If

    End Sub

    ''' <summary>
    ''' Follows the suspension pattern with the closure dialog: when the dialog returns True, the
    ''' parent is notified and closure, state and genealogy data are reloaded.
    ''' </summary>
    Private Sub ButtonChiudiChiamata_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonChiudiChiamata.Click

        Dim FormChiusuraChiamata As New FormChiusuraChiamata250

        If FormChiusuraChiamata.ShowDialogConDati(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, VersioneDataBase_internal, SIDOrganizzazione, AnnoRiferimento, NumeroChiamata, FormatoDataOraLunga_internal) Then

            RaiseEvent ValoriGiàModificati()
            CaricaDatiChiusuraChiamata()
            CaricaDatiStatoChiamata()
            CaricaDatiGenealogia()

        End If

        ' The dialog is disposed on both outcomes, after its result has been used.
        FormChiusuraChiamata.Dispose()

    End Sub

End Class
