' A modal dialog that adds one authorized TipiPostazione entry to a problem type at level 1, 2 or
' 3 of a hierarchy. ShowDialogConDati stores the connection settings and SIDs in fields, picks one
' of three loaders by testing which SIDs equal GUID_NULLO, and shows the form only when that
' loader succeeds. Each loader opens its own SQL connection and fills ImageComboBoxTipiPostazione
' with a leading catch-all item plus rows read from TipiPostazione. ButtonOK_Click repeats the
' same GUID_NULLO test to call the matching stored procedure wrapper with the selected item's Tag.
' On success it sets _ValoreRitorno and closes the form, which becomes the dialog's return value.
Imports LanleRix.IconeHardware
Imports LanleRix.ImageControls

Public Class FormAggiungiTipoPostazioneAutorizzato
    ''' <summary>
    ''' Result of ShowDialogConDati. Only ButtonOK_Click sets it to True, after the stored procedure
    ''' reports no error, so closing with Annulla leaves it False.
    ''' </summary>
    Private _ValoreRitorno As Boolean = False
    Private _NomeServer As String = ""
    Private _NomeDatabase As String = ""
    ''' <summary>
    ''' Default of 30 is replaced by ShowDialogConDati. The value is passed to every
    ''' StoredProcedures.SP and ModuliComuni instance the form creates.
    ''' </summary>
    Private _ConnectionTimeOut As Short = 30
    ''' <summary>
    ''' All SID fields start as GUID_NULLO. The loaders and ButtonOK_Click read them, so
    ''' ShowDialogConDati must fill them before either runs.
    ''' </summary>
    Private _SIDOrganizzazione As Guid = GUID_NULLO
    Private _SIDTipoProblema1 As Guid = GUID_NULLO
    Private _SIDTipoProblema2 As Guid = GUID_NULLO
    Private _SIDTipoProblema3 As Guid = GUID_NULLO
    ''' <summary>
    ''' Supplies both the shared image list and the per-type icon codes used for every combo item.
    ''' </summary>
    Private _Icone As New Icone

    ''' <summary>
    ''' Entry point for callers. Use it instead of a bare ShowDialog, because the loaders and the OK
    ''' handler depend on the fields assigned below.
    ''' </summary>
    Public Function ShowDialogConDati(ByVal NomeServer As String, _
                                      ByVal NomeDatabase As String, _
                                      ByVal ConnectionTimeOut As Short, _
                                      ByVal SIDOrganizzazione As Guid, _
                                      ByVal SIDTipoProblema1 As Guid, _
                                      ByVal SIDTipoProblema2 As Guid, _
                                      ByVal SIDTipoProblema3 As Guid) As Boolean
        _NomeServer = NomeServer
        _NomeDatabase = NomeDatabase
        _ConnectionTimeOut = ConnectionTimeOut
        _SIDOrganizzazione = SIDOrganizzazione
        _SIDTipoProblema1 = SIDTipoProblema1
        _SIDTipoProblema2 = SIDTipoProblema2
        _SIDTipoProblema3 = SIDTipoProblema3

        ' The level is chosen by checking SID 2 first. With SID2 = GUID_NULLO the level is 1 even
        ' if SID3 is set. With SID2 set and SID3 = GUID_NULLO the level is 2. With both set the
        ' level is 3. ButtonOK_Click branches in the same order and must stay in step with this
        ' test.
        If SIDTipoProblema2 = GUID_NULLO Then

            ' A loader returns False after it has already shown its own error box. In that case
            ' the dialog is never displayed and the function returns _ValoreRitorno unchanged.
            If CaricaListaElementiDaApprovareTipoProblema1() Then

                ' Index 0 is the catch-all item each loader adds first, with Tag GUID_NULLO.
                ' Pressing OK without changing the selection therefore sends GUID_NULLO as the
                ' type.
                ImageComboBoxTipiPostazione.SelectedIndex = 0

                ' Blocks until the form closes, either through the Close in ButtonOK_Click or
                ' through the user cancelling.
                ShowDialog()

            End If

        ElseIf SIDTipoProblema3 = GUID_NULLO Then

            If CaricaListaElementiDaApprovareTipoProblema2() Then


                ImageComboBoxTipiPostazione.SelectedIndex = 0

                ShowDialog()

            End If

        Else

            If CaricaListaElementiDaApprovareTipoProblema3() Then


                ImageComboBoxTipiPostazione.SelectedIndex = 0

                ShowDialog()

            End If

        End If

        Return _ValoreRitorno
    End Function

    ''' <summary>
    ''' Applies the resource captions, then sets the tab order to combo 0, OK 1, Annulla 2 using a
    ''' running counter.
    ''' </summary>
    Private Sub FormAggiungiTipoPostazioneAutorizzato_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        GlobalizzaControlli()

        LabelDescrizioneTipoPostazione.BackColor = Color.Transparent

        Dim SequenzaTab As Integer = 0
        ImageComboBoxTipiPostazione.TabIndex = SequenzaTab
        SequenzaTab += 1
        ButtonOK.TabIndex = SequenzaTab
        SequenzaTab += 1
        ButtonAnnulla.TabIndex = SequenzaTab

    End Sub

    ''' <summary>
    ''' Replaces every visible caption with the localized resource string. It is public, so it can
    ''' be called again if the captions need refreshing.
    ''' </summary>
    Public Sub GlobalizzaControlli()
        Me.Text = My.Resources.Selezionare_un_elemento
        LabelDescrizioneTipoPostazione.Text = My.Resources.Tipo_postazione
        ButtonOK.Text = My.Resources.OK
        ButtonAnnulla.Text = My.Resources.Annulla


    End Sub

    ''' <summary>
    ''' Level 1 loader. It returns True only if both the connection and the query succeed. When no
    ''' rows match, the combo still holds its two fixed items and the result is True.
    ''' </summary>
    Public Function CaricaListaElementiDaApprovareTipoProblema1() As Boolean
        Dim TestoSql As String

        Dim SPObject As LanleRix.StoredProcedures.SP
        Dim MyTransaction As SqlClient.SqlTransaction = Nothing
        Dim MyConnection As SqlClient.SqlConnection
        Dim MyCommand As SqlClient.SqlCommand
        Dim TabellaDati As SqlClient.SqlDataReader = Nothing
        Dim MyImageControlItem As ImageControlItem


        Dim SIDTipoPostazione As Guid = GUID_NULLO
        Dim Descrizione As String = ""

        Dim ErrStr As String = ""
        Dim ErrBool As Boolean = False


        TestoSql = ""

        ' Here the SP object is used only to build the connection string from server and database
        ' name.
        SPObject = New StoredProcedures.SP(_ConnectionTimeOut)

        MyConnection = New SqlClient.SqlConnection(SPObject.StringaConnessione(_NomeServer, _NomeDatabase))

        ' If the connection fails to open, the method shows the message and skips everything else.
        ' The combo stays empty and the method returns False.
        Try
            MyConnection.Open()

        Catch ex As Exception
            ErrBool = True
            MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)

        End Try

        If Not ErrBool Then

            ' Catch-all entry. Its Tag GUID_NULLO is what index 0 selects by default.
            MyImageControlItem = New LanleRix.ImageControls.ImageControlItem
            MyImageControlItem.Text = My.Resources.TUTTI_I_TIPI_DI_POSTAZIONE
            MyImageControlItem.Tag = GUID_NULLO
            MyImageControlItem.Image = _Icone.ImageListDinamica.Images(_Icone.IMMAGINE_POSTAZIONE)
            ImageComboBoxTipiPostazione.AddItem(MyImageControlItem)


            ' The default type is added by hand with a resource caption. The query therefore
            ' excludes GUID_POSTAZIONE_PREDEFINITA, so the type does not appear twice.
            MyImageControlItem = New LanleRix.ImageControls.ImageControlItem
            MyImageControlItem.Text = My.Resources.Tipo_di_postazione_predefinito
            MyImageControlItem.Tag = GUID_POSTAZIONE_PREDEFINITA
            MyImageControlItem.Image = _Icone.ImageListDinamica.Images(_Icone.IMMAGINE_POSTAZIONE)
            ImageComboBoxTipiPostazione.AddItem(MyImageControlItem)

            ' Lists the organization's types, leaving out the default, carico and scarico 250
            ' types, sorted by description. All values are passed as parameters, not concatenated
            ' into the text.
            TestoSql = "select SIDTipoPostazione, DescrizioneTipoPostazione"
            TestoSql &= " from TipiPostazione"
            TestoSql &= " where SIDOrganizzazione = @SIDOrganizzazione"
            TestoSql &= "   and SIDTipoPostazione <> @SIDPostazionePredefinita"
            TestoSql &= "   and SIDTipoPostazione <> @SIDPostazioneCarico"
            TestoSql &= "   and SIDTipoPostazione <> @SIDPostazioneScarico250"
            TestoSql &= " order by DescrizioneTipoPostazione"

            MyCommand = New SqlClient.SqlCommand(TestoSql, MyConnection)
            MyCommand.Parameters.AddWithValue("@SIDOrganizzazione", _SIDOrganizzazione)
            MyCommand.Parameters.AddWithValue("@SIDPostazionePredefinita", GUID_POSTAZIONE_PREDEFINITA)
            MyCommand.Parameters.AddWithValue("@SIDPostazioneCarico", GUID_POSTAZIONE_CARICO)
            MyCommand.Parameters.AddWithValue("@SIDPostazioneScarico250", GUID_POSTAZIONE_SCARICO_250)

            Try
                TabellaDati = MyCommand.ExecuteReader
            Catch ex As Exception
                ErrBool = True
                MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)

            End Try

            If Not ErrBool Then

                With TabellaDati

                    If .HasRows Then

                        While .Read
                            SIDTipoPostazione = .GetGuid(0)
                            ' Trim removes padding around the stored description before it is used
                            ' as the item caption.
                            Descrizione = Trim(.GetString(1))

                            MyImageControlItem = New LanleRix.ImageControls.ImageControlItem
                            MyImageControlItem.Text = Descrizione
                            MyImageControlItem.Tag = SIDTipoPostazione
                            ' The icon is resolved per type through _Icone, which receives server,
                            ' database, organization and type SID.
                            MyImageControlItem.Image = _Icone.ImageListDinamica.Images(_Icone.CodiceIconaDinamicaPerSIDTipoPostazione(_NomeServer, _
                                                                                   _NomeDatabase, _
                                                                                   _SIDOrganizzazione, _
                                                                                    SIDTipoPostazione))
                            ImageComboBoxTipiPostazione.AddItem(MyImageControlItem)

                        End While


                    End If

                    ' The reader is closed before the connection that owns it.
                    .Close()

                End With

            End If

            ' Reached whenever the open succeeded, including after a failed ExecuteReader, so the
            ' connection is released on that path too.
            MyConnection.Close()

        End If

        Return Not ErrBool
    End Function

    ''' <summary>
    ''' Level 2 loader. Unlike level 1, it adds a single fixed item and does not exclude the default
    ''' type in SQL. It lets the database function decide which rows appear.
    ''' </summary>
    Public Function CaricaListaElementiDaApprovareTipoProblema2() As Boolean
        Dim TestoSql As String

        Dim SPObject As LanleRix.StoredProcedures.SP
        Dim MyTransaction As SqlClient.SqlTransaction = Nothing
        Dim MyConnection As SqlClient.SqlConnection
        Dim MyCommand As SqlClient.SqlCommand
        Dim TabellaDati As SqlClient.SqlDataReader = Nothing
        Dim MyImageControlItem As ImageControlItem
        Dim ModuliComuni As New LanleRix.ModuliComuni.ModuliComuni(_ConnectionTimeOut)


        Dim SIDTipoPostazione As Guid = GUID_NULLO
        Dim Descrizione As String = ""

        Dim ErrStr As String = ""
        Dim ErrBool As Boolean = False


        TestoSql = ""

        SPObject = New StoredProcedures.SP(_ConnectionTimeOut)

        MyConnection = New SqlClient.SqlConnection(SPObject.StringaConnessione(_NomeServer, _NomeDatabase))

        Try
            MyConnection.Open()

        Catch ex As Exception
            ErrBool = True
            MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)

        End Try

        If Not ErrBool Then

            MyImageControlItem = New LanleRix.ImageControls.ImageControlItem
            MyImageControlItem.Text = My.Resources.TUTTI_GLI_ELEMENTI_AUTORIZZATI_PER_L_OGGETTO_GENITORE
            MyImageControlItem.Tag = GUID_NULLO
            MyImageControlItem.Image = _Icone.ImageListDinamica.Images(_Icone.IMMAGINE_POSTAZIONE)
            ImageComboBoxTipiPostazione.AddItem(MyImageControlItem)

            ' The third column is computed per row by dbo.FNTipoProblemaTipoPostazioneAutorizzato,
            ' with SID1 filled in and GUID_NULLO for levels 2 and 3. The code reads it with
            ' GetBoolean, so it must come back as a bit value.
            TestoSql = "select SIDTipoPostazione, DescrizioneTipoPostazione,"
            TestoSql &= "   dbo.FNTipoProblemaTipoPostazioneAutorizzato(@SIDOrganizzazione,"
            TestoSql &= "         @SIDTipoProblema1,"
            TestoSql &= "         @GuidNullo,"
            TestoSql &= "         @GuidNullo,"
            TestoSql &= "         SIDTipoPostazione)"
            TestoSql &= " from TipiPostazione"
            TestoSql &= " where SIDOrganizzazione = @SIDOrganizzazione"
            TestoSql &= "   and SIDTipoPostazione <> @SIDPostazioneCarico"
            TestoSql &= "   and SIDTipoPostazione <> @SIDPostazioneScarico250"
            TestoSql &= " order by DescrizioneTipoPostazione"

            MyCommand = New SqlClient.SqlCommand(TestoSql, MyConnection)
            MyCommand.Parameters.AddWithValue("@SIDOrganizzazione", _SIDOrganizzazione)
            MyCommand.Parameters.AddWithValue("@SIDTipoProblema1", _SIDTipoProblema1)
            ' The single @GuidNullo parameter fills both unused level positions in the function
            ' call.
            MyCommand.Parameters.AddWithValue("@GuidNullo", GUID_NULLO)
            MyCommand.Parameters.AddWithValue("@SIDPostazioneCarico", GUID_POSTAZIONE_CARICO)
            MyCommand.Parameters.AddWithValue("@SIDPostazioneScarico250", GUID_POSTAZIONE_SCARICO_250)

            Try
                TabellaDati = MyCommand.ExecuteReader
            Catch ex As Exception
                ErrBool = True
                MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)

            End Try

            If Not ErrBool Then

                With TabellaDati

                    If .HasRows Then

                        While .Read
                            ' ToGo walks the columns in select order: 0 is the SID, 1 the
                            ' description, 2 the authorization flag. It is reset for each row.
                            Dim ToGo As Integer = 0

                            SIDTipoPostazione = .GetGuid(ToGo)
                            ToGo += 1

                            Descrizione = Trim(.GetString(ToGo))
                            ToGo += 1

                            ' Rows whose flag is false are skipped. If no row passes, the combo
                            ' holds only the catch-all item, yet the method still returns True and
                            ' the dialog opens.
                            If .GetBoolean(ToGo) Then


                                MyImageControlItem = New LanleRix.ImageControls.ImageControlItem

                                ' The default type shows the resource caption instead of its
                                ' stored description, matching the fixed item shown at level 1.
                                If SIDTipoPostazione = GUID_POSTAZIONE_PREDEFINITA Then
                                    MyImageControlItem.Text = My.Resources.Tipo_di_postazione_predefinito
                                Else
                                    MyImageControlItem.Text = Descrizione
                                End If


                                MyImageControlItem.Tag = SIDTipoPostazione
                                MyImageControlItem.Image = _Icone.ImageListDinamica.Images(_Icone.CodiceIconaDinamicaPerSIDTipoPostazione(_NomeServer, _
                                                                                       _NomeDatabase, _
                                                                                       _SIDOrganizzazione, _
                                                                                        SIDTipoPostazione))
                                ImageComboBoxTipiPostazione.AddItem(MyImageControlItem)




                            End If

                        End While


                    End If

                    .Close()

                End With

            End If

            MyConnection.Close()

        End If

        Return Not ErrBool
    End Function

    ''' <summary>
    ''' Level 3 loader. It is identical to level 2 except that the database function also receives
    ''' SID2, so the filter follows the level 2 parent.
    ''' </summary>
    Public Function CaricaListaElementiDaApprovareTipoProblema3() As Boolean
        Dim TestoSql As String

        Dim SPObject As LanleRix.StoredProcedures.SP
        Dim MyTransaction As SqlClient.SqlTransaction = Nothing
        Dim MyConnection As SqlClient.SqlConnection
        Dim MyCommand As SqlClient.SqlCommand
        Dim TabellaDati As SqlClient.SqlDataReader = Nothing
        Dim MyImageControlItem As ImageControlItem
        Dim ModuliComuni As New LanleRix.ModuliComuni.ModuliComuni(_ConnectionTimeOut)


        Dim SIDTipoPostazione As Guid = GUID_NULLO
        Dim Descrizione As String = ""

        Dim ErrStr As String = ""
        Dim ErrBool As Boolean = False


        TestoSql = ""

        SPObject = New StoredProcedures.SP(_ConnectionTimeOut)

        MyConnection = New SqlClient.SqlConnection(SPObject.StringaConnessione(_NomeServer, _NomeDatabase))

        Try
            MyConnection.Open()

        Catch ex As Exception
            ErrBool = True
            MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)

        End Try

        If Not ErrBool Then

            MyImageControlItem = New LanleRix.ImageControls.ImageControlItem
            MyImageControlItem.Text = My.Resources.TUTTI_GLI_ELEMENTI_AUTORIZZATI_PER_L_OGGETTO_GENITORE
            MyImageControlItem.Tag = GUID_NULLO
            MyImageControlItem.Image = _Icone.ImageListDinamica.Images(_Icone.IMMAGINE_POSTAZIONE)
            ImageComboBoxTipiPostazione.AddItem(MyImageControlItem)

            TestoSql = "select SIDTipoPostazione, DescrizioneTipoPostazione,"
            TestoSql &= "   dbo.FNTipoProblemaTipoPostazioneAutorizzato(@SIDOrganizzazione,"
            TestoSql &= "         @SIDTipoProblema1,"
            ' SID2 takes the second level position, leaving only the third level as GUID_NULLO.
            TestoSql &= "         @SIDTipoProblema2,"
            TestoSql &= "         @GuidNullo,"
            TestoSql &= "         SIDTipoPostazione)"
            TestoSql &= " from TipiPostazione"
            TestoSql &= " where SIDOrganizzazione = @SIDOrganizzazione"
            TestoSql &= "   and SIDTipoPostazione <> @SIDPostazioneCarico"
            TestoSql &= "   and SIDTipoPostazione <> @SIDPostazioneScarico250"
            TestoSql &= " order by DescrizioneTipoPostazione"

            MyCommand = New SqlClient.SqlCommand(TestoSql, MyConnection)
            MyCommand.Parameters.AddWithValue("@SIDOrganizzazione", _SIDOrganizzazione)
            MyCommand.Parameters.AddWithValue("@SIDTipoProblema1", _SIDTipoProblema1)
            MyCommand.Parameters.AddWithValue("@SIDTipoProblema2", _SIDTipoProblema2)
            MyCommand.Parameters.AddWithValue("@GuidNullo", GUID_NULLO)
            MyCommand.Parameters.AddWithValue("@SIDPostazioneCarico", GUID_POSTAZIONE_CARICO)
            MyCommand.Parameters.AddWithValue("@SIDPostazioneScarico250", GUID_POSTAZIONE_SCARICO_250)

            Try
                TabellaDati = MyCommand.ExecuteReader
            Catch ex As Exception
                ErrBool = True
                MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)

            End Try

            If Not ErrBool Then

                With TabellaDati

                    If .HasRows Then

                        While .Read
                            ' Same column cursor as in level 2: SID, description, then the
                            ' authorization flag.
                            Dim ToGo As Integer = 0

                            SIDTipoPostazione = .GetGuid(ToGo)
                            ToGo += 1

                            Descrizione = Trim(.GetString(ToGo))
                            ToGo += 1

                            If .GetBoolean(ToGo) Then


                                MyImageControlItem = New LanleRix.ImageControls.ImageControlItem

                                If SIDTipoPostazione = GUID_POSTAZIONE_PREDEFINITA Then
                                    MyImageControlItem.Text = My.Resources.Tipo_di_postazione_predefinito
                                Else
                                    MyImageControlItem.Text = Descrizione
                                End If


                                MyImageControlItem.Tag = SIDTipoPostazione
                                MyImageControlItem.Image = _Icone.ImageListDinamica.Images(_Icone.CodiceIconaDinamicaPerSIDTipoPostazione(_NomeServer, _
                                                                                       _NomeDatabase, _
                                                                                       _SIDOrganizzazione, _
                                                                                        SIDTipoPostazione))
                                ImageComboBoxTipiPostazione.AddItem(MyImageControlItem)




                            End If

                        End While


                    End If

                    .Close()

                End With

            End If

            MyConnection.Close()

        End If

        Return Not ErrBool
    End Function

    ''' <summary>
    ''' Inserts the selected type for the current level, then reports success or failure with a
    ''' message box.
    ''' </summary>
    Private Sub ButtonOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOK.Click
        Dim SPObject As New LanleRix.StoredProcedures.SP(_ConnectionTimeOut)

        ' The item's Tag holds a Guid stored as Object and is converted implicitly here. The
        ' catch-all entry yields GUID_NULLO.
        Dim SIDTipoPostazione As Guid = ImageComboBoxTipiPostazione.SelectedItem.Tag
        ' Same branch order as ShowDialogConDati, so the procedure called matches the list that
        ' was loaded.
        If _SIDTipoProblema2 = GUID_NULLO Then
            SPObject.SPTipoProblema1AggiungiTipoPostazioneAutorizzato(_NomeServer, _
                                                                      _NomeDatabase, _
                                                                      False, _
                                                                      _SIDOrganizzazione, _
                                                                      _SIDTipoProblema1, _
                                                                      SIDTipoPostazione)

        ElseIf _SIDTipoProblema3 = GUID_NULLO Then
            ' Level 2 passes SID1 and SID2 together with the chosen type.
            SPObject.SPTipoProblema2AggiungiTipoPostazioneAutorizzato(_NomeServer, _
                                                                      _NomeDatabase, _
                                                                      False, _
                                                                      _SIDOrganizzazione, _
                                                                      _SIDTipoProblema1, _
                                                                      _SIDTipoProblema2, _
                                                                      SIDTipoPostazione)

        Else
            ' Level 3 passes all three problem SIDs.
            SPObject.SPTipoProblema3AggiungiTipoPostazioneAutorizzato(_NomeServer, _
                                                                      _NomeDatabase, _
                                                                      False, _
                                                                      _SIDOrganizzazione, _
                                                                      _SIDTipoProblema1, _
                                                                      _SIDTipoProblema2, _
                                                                      _SIDTipoProblema3, _
                                                                      SIDTipoPostazione)

        End If
        ' Checked once after whichever branch ran. On error the form stays open, so the user can
        ' choose another item or cancel.
        If SPObject.ErroreProcedura Then
            MsgBox(SPObject.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)

        Else

            ' Set before Close, so ShowDialogConDati returns True once ShowDialog returns.
            _ValoreRitorno = True

            MsgBox(My.Resources.L_oggetto_è_stato_aggiunto_correttamente, MsgBoxStyle.Information, My.Resources.Attenzione)

            Me.Close()
        End If

    End Sub
End Class
