' Shows a modal dialog that adds an enterprise-service authorization to a level-2 or level-3
' problem type, offering only services the parent problem type is authorized for.
' ShowDialogConDati is the entry point. It stores the connection settings and problem-type ids,
' fills the group combo, then fills the service combo for the first group, and opens the dialog.
' Changing the group reloads the service list, and each group or service load opens its own
' connection, runs one query and closes it. The level is chosen everywhere by one test: a non-null
' second id with a null third id means level 2, and both non-null means level 3.
Option Explicit On
Option Strict On

Imports LanleRix.ImageControls
Imports LanleRix.ModuliComuni
Imports LanleRix.IconeHardware
Imports LanleRix.StoredProcedures
Imports System.Data.SqlClient

''' <summary>
''' Form che consente di aggiungere ad un tipo di problema i servizi enterprise autorizzati,
''' scegliendoli tra quelli autorizzati per il tipo di problema genitore
''' </summary>
Public Class FormListaAggiungiServizioEnterpriseEreditato
#Region " Costanti "
#End Region
#Region " Dichiarazioni "
    ''' <summary>
    ''' Result handed back by ShowDialogConDati; it is set True only after the stored procedure
    ''' succeeds in ButtonOK_Click and False by Annulla, so closing the window any other way leaves
    ''' its previous value.
    ''' </summary>
    Private ValoreRitorno_internal As Boolean = False

    ''' <summary>
    ''' Guards InizializzaControllo so the server, database, timeout and SP object are captured on
    ''' the first call only; later calls to ShowDialogConDati on the same instance keep those first
    ''' values.
    ''' </summary>
    Private SwControlloInizializzato_internal As Boolean = False
    Private NomeServer_internal As String = ""
    Private NomeDatabase_internal As String = ""
    Private ConnectionTimeOut_internal As Short = 30

    ''' <summary>
    ''' Shared stored-procedure helper: it builds the connection string for every query here and
    ''' runs the insert in ButtonOK_Click, whose ErroreProcedura and DescrizioneErrore are read
    ''' right after.
    ''' </summary>
    Private LogiXSP_internal As SP

    Private SIDOrganizzazione_internal As Guid = GUID_NULLO
    ''' <summary>
    ''' The three ids form a path from the top problem type down; whether 2 and 3 are GUID_NULLO
    ''' decides which level this dialog adds to and which parent the authorization is checked
    ''' against.
    ''' </summary>
    Private SIDTipoProblema1_internal As Guid = GUID_NULLO
    Private SIDTipoProblema2_internal As Guid = GUID_NULLO
    Private SIDTipoProblema3_internal As Guid = GUID_NULLO

    ''' <summary>
    ''' Source of the image list and icon codes used for every combo item.
    ''' </summary>
    Private Icone_internal As New Icone

#End Region
#Region " Procedure e Funzioni "

    ''' <summary>
    ''' The body runs once per instance, and the SP object is created with the timeout given on that
    ''' first call.
    ''' </summary>
    Private Sub InizializzaControllo(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Short)
        If Not SwControlloInizializzato_internal Then
            SwControlloInizializzato_internal = True

            NomeServer_internal = NomeServer
            NomeDatabase_internal = NomeDatabase
            ConnectionTimeOut_internal = ConnectionTimeOut

            LogiXSP_internal = New SP(ConnectionTimeOut)
        End If
    End Sub

    ''' <summary>
    ''' Returns True only if the user confirmed and the stored procedure reported no error. Example:
    ''' SIDTipoProblema2 set and SIDTipoProblema3 = GUID_NULLO loads the level-2 lists; both set
    ''' loads level 3; SIDTipoProblema2 = GUID_NULLO shows nothing and returns the current result,
    ''' which is False on a fresh form. If the group query fails, the dialog is not shown.
    ''' </summary>
    Public Function ShowDialogConDati(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Short, ByVal SIDOrganizzazione As Guid, ByVal SIDTipoProblema1 As Guid, ByVal SIDTipoProblema2 As Guid, ByVal SIDTipoProblema3 As Guid) As Boolean
        InizializzaControllo(NomeServer, NomeDatabase, ConnectionTimeOut)

        SIDOrganizzazione_internal = SIDOrganizzazione
        SIDTipoProblema1_internal = SIDTipoProblema1
        SIDTipoProblema2_internal = SIDTipoProblema2
        SIDTipoProblema3_internal = SIDTipoProblema3

        If SIDTipoProblema2 <> GUID_NULLO Then
            If SIDTipoProblema3 = GUID_NULLO Then
                If CaricaListaGruppiDiServiziEnterprisePerTipoProblema2() Then
                    ' The first group is selected before the service list is loaded because that
                    ' load filters by SIDGruppoDiServiziSelezionato.
                    ImageComboBoxGruppiDiServizi.SelectedIndex = 0
                    CaricaListaElementiDaApprovareTipoProblema2()
                    ImageComboBoxElementi.SelectedIndex = 0

                    ' ShowDialog blocks until OK succeeds, Annulla is pressed or the user closes
                    ' the window, so the return below sees the final result.
                    Me.ShowDialog()
                End If
            Else
                If CaricaListaGruppiDiServiziEnterprisePerTipoProblema3() Then
                    ImageComboBoxGruppiDiServizi.SelectedIndex = 0
                    CaricaListaElementiDaApprovareTipoProblema3()
                    ImageComboBoxElementi.SelectedIndex = 0

                    Me.ShowDialog()
                End If
            End If
        End If

        Return ValoreRitorno_internal
    End Function

    Private Sub ImageComboBoxGruppiDiServizi_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ImageComboBoxGruppiDiServizi.Load

    End Sub

    ''' <summary>
    ''' Rebuilds the service list whenever the group changes, using the same level test as
    ''' ShowDialogConDati; the first service is selected only if the query succeeded.
    ''' </summary>
    Private Sub ImageComboBoxGruppiDiServizi_SelectedValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ImageComboBoxGruppiDiServizi.SelectedValueChanged
        ImageComboBoxElementi.Items.Clear()

        If SIDTipoProblema2_internal <> GUID_NULLO Then
            If SIDTipoProblema3_internal = GUID_NULLO Then
                If CaricaListaElementiDaApprovareTipoProblema2() Then
                    ImageComboBoxElementi.SelectedIndex = 0
                End If
            Else
                If CaricaListaElementiDaApprovareTipoProblema3() Then
                    ImageComboBoxElementi.SelectedIndex = 0
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Fixes the keyboard tab order: the two radio buttons get 0 and 1, the group combo 2, the
    ''' service combo 3, OK 4 and Annulla 5.
    ''' </summary>
    Private Sub FormAggiungiTipoRiparazioneAutorizzato_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        GlobalizzaControlli()

        LabelDescrizioneGruppoDiServizi.BackColor = Color.Transparent
        LabelDescrizioneElementoDaApprovare.BackColor = Color.Transparent

        Dim TabIndex As Integer = 0

        RadioButtonSelezionaTuttiGliElementi.TabIndex = TabIndex
        TabIndex += 1

        RadioButtonSelezionaElementoSpecifico.TabIndex = TabIndex
        TabIndex += 1

        ImageComboBoxGruppiDiServizi.TabIndex = TabIndex
        TabIndex += 1

        ImageComboBoxElementi.TabIndex = TabIndex
        TabIndex += 1

        ButtonOK.TabIndex = TabIndex
        TabIndex += 1

        ButtonAnnulla.TabIndex = TabIndex

    End Sub

    ''' <summary>
    ''' Fills every caption from the resource strings, so the displayed text follows the culture the
    ''' resources are resolved for.
    ''' </summary>
    Public Sub GlobalizzaControlli()
        Text = My.Resources.Selezionare_un_elemento
        RadioButtonSelezionaTuttiGliElementi.Text = My.Resources.Aggiungi_tutti_gli_elementi_autorizzati_per_l_oggetto_genitore
        RadioButtonSelezionaElementoSpecifico.Text = My.Resources.Aggiungi_un_elemento_specifico
        LabelDescrizioneGruppoDiServizi.Text = My.Resources.Gruppi_di_servizi
        LabelDescrizioneElementoDaApprovare.Text = My.Resources.Servizio_enterprise
        ButtonOK.Text = My.Resources.OK
        ButtonAnnulla.Text = My.Resources.Annulla
    End Sub

    Public Function CaricaListaElementiDaApprovareTipoProblema1() As Boolean

    End Function

    Public Function CaricaListaGruppiDiServiziEnterprisePerTipoProblema1() As Boolean

    End Function

    ''' <summary>
    ''' Fills the group combo for adding to a level-2 problem type. Authorization is judged against
    ''' the parent, so only SIDTipoProblema1 is passed to the function and the two lower levels are
    ''' GUID_NULLO. Returns False only if opening the connection or running the query fails, after
    ''' showing the error; an empty result still returns True.
    ''' </summary>
    Public Function CaricaListaGruppiDiServiziEnterprisePerTipoProblema2() As Boolean
        Dim SqlClientConnection As SqlConnection
        Dim SqlClientCommand As SqlCommand
        Dim SqlDR As SqlDataReader = Nothing
        Dim Errore As Boolean

        Dim Sql As String = ""
        Dim ImageComboBoxItem As ImageControlItem
        Dim sidGruppoDiServizi As Guid = GUID_NULLO
        Dim DescrizioneGruppoDiServizi As String = ""
        Dim i As Integer

        ' Its connection string comes from the SP object built in InizializzaControllo, so
        ' ShowDialogConDati must have run first or LogiXSP_internal is Nothing.
        SqlClientConnection = New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDatabase_internal))

        Try
            SqlClientConnection.Open()
        Catch Err As Exception
            Errore = True
            MsgBox(Err.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try

        If Not Errore Then

            ' The query yields one row per distinct group, description and authorization flag.
            ' Example: a group with service S1 authorized and S2 not gives two rows, flagged 1 and
            ' 0; only the flag-1 row adds an item, so each group appears once and only when at
            ' least one of its services is authorized.
            Sql = "select distinct SEGruppiDiServizi.SIDGruppoDiServizi, SEGruppiDiServizi.DescrizioneGruppoDiServizi,"
            Sql &= "   dbo.FNTipoProblemaServizioEnterpriseAutorizzato('" & SIDOrganizzazione_internal.ToString & "',"
            Sql &= "         '" & SIDTipoProblema1_internal.ToString & "',"
            Sql &= "         '" & GUID_NULLO.ToString & "',"
            Sql &= "         '" & GUID_NULLO.ToString & "',"
            Sql &= "         SEGruppiDiServiziServiziEnterprise.SIDServizioEnterprise)"

            Sql &= " from SEGruppiDiServiziServiziEnterprise"
            Sql &= " inner join SEGruppiDiServizi"
            Sql &= "   on SEGruppiDiServiziServiziEnterprise.SIDOrganizzazione = SEGruppiDiServizi.SIDOrganizzazione"
            Sql &= "   and SEGruppiDiServiziServiziEnterprise.SIDGruppoDiServizi = SEGruppiDiServizi.SIDGruppoDiServizi"
            ' Rows are restricted to the current organization, and the join also matches on
            ' organization, so groups of another organization never pair with these rows.
            Sql &= " where SEGruppiDiSErviziServiziEnterprise.SIDOrganizzazione = '" & SIDOrganizzazione_internal.ToString & "'"
            Sql &= " order by SEGruppiDiServizi.DescrizioneGruppoDiServizi"

            SqlClientCommand = New SqlCommand(Sql, SqlClientConnection)
            Try
                SqlDR = SqlClientCommand.ExecuteReader()
            Catch Err As Exception
                Errore = True
                MsgBox(Err.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End Try

            If Not Errore Then
                With SqlDR

                    ' Columns are read by position (0 group id, 1 description, 2 authorization
                    ' flag), so the select list above must keep that order.
                    If .HasRows Then
                        While .Read()
                            i = 0
                            sidGruppoDiServizi = .GetGuid(i) : i += 1
                            DescrizioneGruppoDiServizi = .GetString(i).Trim : i += 1
                            If .GetBoolean(i) Then

                                ImageComboBoxItem = New ImageControlItem
                                ' The group id is kept in Tag; SIDGruppoDiServiziSelezionato reads
                                ' it back to filter the service query.
                                ImageComboBoxItem.Tag = sidGruppoDiServizi
                                ImageComboBoxItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_GRUPPO_SERVIZI)
                                ImageComboBoxItem.Text = DescrizioneGruppoDiServizi
                                ImageComboBoxGruppiDiServizi.AddItem(ImageComboBoxItem)

                            End If

                        End While

                    End If

                    .Close()
                End With

                SqlDR = Nothing
            End If

            ' Reached both after success and after a failed ExecuteReader, so the connection
            ' opened above is closed on either path.
            SqlClientConnection.Close()
        End If

        Return Not Errore
    End Function

    ''' <summary>
    ''' Same as the level-2 group load, except the function receives SIDTipoProblema1 and
    ''' SIDTipoProblema2, so authorization is judged against the level-2 parent of the problem type
    ''' being edited.
    ''' </summary>
    Public Function CaricaListaGruppiDiServiziEnterprisePerTipoProblema3() As Boolean
        Dim SqlClientConnection As SqlConnection
        Dim SqlClientCommand As SqlCommand
        Dim SqlDR As SqlDataReader = Nothing
        Dim Errore As Boolean

        Dim Sql As String = ""
        Dim ImageComboBoxItem As ImageControlItem
        Dim sidGruppoDiServizi As Guid = GUID_NULLO
        Dim DescrizioneGruppoDiServizi As String = ""
        Dim i As Integer

        SqlClientConnection = New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDatabase_internal))

        Try
            SqlClientConnection.Open()
        Catch Err As Exception
            Errore = True
            MsgBox(Err.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try

        If Not Errore Then

            Sql = "select distinct SEGruppiDiServizi.SIDGruppoDiServizi, SEGruppiDiServizi.DescrizioneGruppoDiServizi,"
            Sql &= "   dbo.FNTipoProblemaServizioEnterpriseAutorizzato('" & SIDOrganizzazione_internal.ToString & "',"
            Sql &= "         '" & SIDTipoProblema1_internal.ToString & "',"
            Sql &= "         '" & SIDTipoProblema2_internal.ToString & "',"
            Sql &= "         '" & GUID_NULLO.ToString & "',"
            Sql &= "         SEGruppiDiServiziServiziEnterprise.SIDServizioEnterprise)"

            Sql &= " from SEGruppiDiServiziServiziEnterprise"
            Sql &= " inner join SEGruppiDiServizi"
            Sql &= "   on SEGruppiDiServiziServiziEnterprise.SIDOrganizzazione = SEGruppiDiServizi.SIDOrganizzazione"
            Sql &= "   and SEGruppiDiServiziServiziEnterprise.SIDGruppoDiServizi = SEGruppiDiServizi.SIDGruppoDiServizi"
            Sql &= " where SEGruppiDiSErviziServiziEnterprise.SIDOrganizzazione = '" & SIDOrganizzazione_internal.ToString & "'"
            Sql &= " order by SEGruppiDiServizi.DescrizioneGruppoDiServizi"

            SqlClientCommand = New SqlCommand(Sql, SqlClientConnection)
            Try
                SqlDR = SqlClientCommand.ExecuteReader()
            Catch Err As Exception
                Errore = True
                MsgBox(Err.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End Try

            If Not Errore Then
                With SqlDR

                    If .HasRows Then
                        While .Read()
                            i = 0
                            sidGruppoDiServizi = .GetGuid(i) : i += 1
                            DescrizioneGruppoDiServizi = .GetString(i).Trim : i += 1
                            If .GetBoolean(i) Then

                                ImageComboBoxItem = New ImageControlItem
                                ImageComboBoxItem.Tag = sidGruppoDiServizi
                                ImageComboBoxItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_GRUPPO_SERVIZI)
                                ImageComboBoxItem.Text = DescrizioneGruppoDiServizi
                                ImageComboBoxGruppiDiServizi.AddItem(ImageComboBoxItem)

                            End If

                        End While

                    End If

                    .Close()
                End With

                SqlDR = Nothing
            End If

            SqlClientConnection.Close()
        End If

        Return Not Errore
    End Function

    ''' <summary>
    ''' Id of the selected group, or GUID_NULLO when nothing is selected or the Tag is not a Guid,
    ''' since any exception from the read is swallowed.
    ''' </summary>
    Public ReadOnly Property SIDGruppoDiServiziSelezionato() As Guid
        Get
            Dim ret As Guid = GUID_NULLO

            Try
                ret = CType(ImageComboBoxGruppiDiServizi.SelectedItem.Tag, Guid)
            Catch Err As Exception
            End Try

            Return ret
        End Get
    End Property


    ''' <summary>
    ''' Fills the service combo with the services of the selected group that the level-1 parent is
    ''' authorized for. The list is cleared first, so a failed connection or query leaves it empty
    ''' and returns False after showing the error.
    ''' </summary>
    Public Function CaricaListaElementiDaApprovareTipoProblema2() As Boolean
        Dim SqlClientConnection As SqlConnection
        Dim SqlClientCommand As SqlCommand
        Dim SqlDR As SqlDataReader = Nothing
        Dim Errore As Boolean

        Dim Sql As String = ""
        Dim ImageComboBoxItem As ImageControlItem
        Dim sidServizioEnterprise As Guid = GUID_NULLO
        Dim DescrizioneServizioEnterprise As String = ""
        Dim i As Integer

        ImageComboBoxElementi.Items.Clear()

        SqlClientConnection = New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDatabase_internal))

        Try
            SqlClientConnection.Open()
        Catch Err As Exception
            Errore = True
            MsgBox(Err.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try

        If Not Errore Then

            Sql = "select SIDServizioEnterprise, DescrizioneServizioEnterprise,"
            Sql &= "   dbo.FNTipoProblemaServizioEnterpriseAutorizzato('" & SIDOrganizzazione_internal.ToString & "',"
            Sql &= "         '" & SIDTipoProblema1_internal.ToString & "',"
            Sql &= "         '" & GUID_NULLO.ToString & "',"
            Sql &= "         '" & GUID_NULLO.ToString & "',"
            Sql &= "         SIDServizioEnterprise)"

            Sql &= " from SEGruppiDiServiziServiziEnterprise"
            Sql &= " where SIDOrganizzazione = '" & SIDOrganizzazione_internal.ToString & "'"
            ' Depends on a group being selected; with none selected the filter uses GUID_NULLO.
            Sql &= "   and SIDGruppoDiServizi = '" & SIDGruppoDiServiziSelezionato.ToString & "'"
            Sql &= " order by DescrizioneServizioEnterprise"

            SqlClientCommand = New SqlCommand(Sql, SqlClientConnection)
            Try
                SqlDR = SqlClientCommand.ExecuteReader()
            Catch Err As Exception
                Errore = True
                MsgBox(Err.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End Try

            If Not Errore Then
                With SqlDR

                    If .HasRows Then
                        While .Read()
                            i = 0
                            sidServizioEnterprise = .GetGuid(i) : i += 1
                            ' Same positional reading as the group load: 0 service id, 1
                            ' description, 2 flag.
                            DescrizioneServizioEnterprise = Trim(.GetString(i)) : i += 1
                            If .GetBoolean(i) Then

                                ImageComboBoxItem = New ImageControlItem
                                ImageComboBoxItem.Tag = sidServizioEnterprise
                                ' The icon is chosen per service through Icone_internal, which is
                                ' given the server, database and organization, so it is looked up
                                ' once for each authorized row.
                                ImageComboBoxItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.CodiceIconaDinamicaPerSIDServizioEnterprise(NomeServer_internal, NomeDatabase_internal, SIDOrganizzazione_internal, sidServizioEnterprise))
                                ImageComboBoxItem.Text = DescrizioneServizioEnterprise
                                ImageComboBoxElementi.AddItem(ImageComboBoxItem)

                            End If

                        End While

                    End If

                    .Close()
                End With

                SqlDR = Nothing
            End If

            SqlClientConnection.Close()
        End If

        Return Not Errore
    End Function

    ''' <summary>
    ''' Level-3 counterpart: the function receives SIDTipoProblema1 and SIDTipoProblema2, so only
    ''' services of the selected group authorized for the level-2 parent are listed.
    ''' </summary>
    Public Function CaricaListaElementiDaApprovareTipoProblema3() As Boolean
        Dim SqlClientConnection As SqlConnection
        Dim SqlClientCommand As SqlCommand
        Dim SqlDR As SqlDataReader = Nothing
        Dim Errore As Boolean

        Dim Sql As String = ""
        Dim ImageComboBoxItem As ImageControlItem
        Dim sidServizioEnterprise As Guid = GUID_NULLO
        Dim DescrizioneServizioEnterprise As String = ""
        Dim i As Integer

        Dim ModuliComuni As New LanleRix.ModuliComuni.ModuliComuni(ConnectionTimeOut_internal)

        ImageComboBoxElementi.Items.Clear()

        SqlClientConnection = New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDatabase_internal))

        Try
            SqlClientConnection.Open()
        Catch Err As Exception
            Errore = True
            MsgBox(Err.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try

        If Not Errore Then

            Sql = "select SIDServizioEnterprise, DescrizioneServizioEnterprise,"
            Sql &= "   dbo.FNTipoProblemaServizioEnterpriseAutorizzato('" & SIDOrganizzazione_internal.ToString & "',"
            Sql &= "         '" & SIDTipoProblema1_internal.ToString & "',"
            Sql &= "         '" & SIDTipoProblema2_internal.ToString & "',"
            Sql &= "         '" & GUID_NULLO.ToString & "',"
            Sql &= "         SIDServizioEnterprise)"

            Sql &= " from SEGruppiDiServiziServiziEnterprise"
            Sql &= " where SIDOrganizzazione = '" & SIDOrganizzazione_internal.ToString & "'"
            Sql &= "   and SIDGruppoDiServizi = '" & SIDGruppoDiServiziSelezionato.ToString & "'"
            Sql &= " order by DescrizioneServizioEnterprise"

            SqlClientCommand = New SqlCommand(Sql, SqlClientConnection)
            Try
                SqlDR = SqlClientCommand.ExecuteReader()
            Catch Err As Exception
                Errore = True
                MsgBox(Err.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End Try

            If Not Errore Then
                With SqlDR

                    If .HasRows Then
                        While .Read()
                            i = 0
                            sidServizioEnterprise = .GetGuid(i) : i += 1
                            DescrizioneServizioEnterprise = Trim(.GetString(i)) : i += 1
                            If .GetBoolean(i) Then

                                ImageComboBoxItem = New ImageControlItem
                                ImageComboBoxItem.Tag = sidServizioEnterprise
                                ImageComboBoxItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_SERVIZIO_ENTERPRISE)
                                ImageComboBoxItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.CodiceIconaDinamicaPerSIDServizioEnterprise(NomeServer_internal, NomeDatabase_internal, SIDOrganizzazione_internal, sidServizioEnterprise))
                                ImageComboBoxItem.Text = DescrizioneServizioEnterprise
                                ImageComboBoxElementi.AddItem(ImageComboBoxItem)

                            End If

                        End While

                    End If

                    .Close()
                End With

                SqlDR = Nothing
            End If

            SqlClientConnection.Close()
        End If

        Return Not Errore
    End Function

    ''' <summary>
    ''' With the "all" radio checked, GUID_NULLO is passed instead of a service id, the choice the
    ''' radio's caption describes as adding every element authorized for the parent. Otherwise a
    ''' service must be selected, or a warning is shown and the dialog stays open.
    ''' </summary>
    Private Sub ButtonOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonOK.Click
        Dim SIDElementoPadre As Guid

        If RadioButtonSelezionaTuttiGliElementi.Checked Then
            SIDElementoPadre = GUID_NULLO
        Else
            If ImageComboBoxElementi.SelectedItem Is Nothing Then
                MsgBox(My.Resources.Selezionare_un_elemento, MsgBoxStyle.Exclamation, My.Resources.Attenzione)
                Exit Sub
            End If
            ' The Tag holds the service id stored when the item was added.
            SIDElementoPadre = CType(ImageComboBoxElementi.SelectedItem.Tag, Guid)
        End If

        ' Uses the same level test as the loads; the level-3 procedure also receives
        ' SIDTipoProblema3.
        If SIDTipoProblema2_internal <> GUID_NULLO Then
            If SIDTipoProblema3_internal = GUID_NULLO Then
                LogiXSP_internal.SPTipoProblema2AggiungiServizioEnterpriseAutorizzato(NomeServer_internal, NomeDatabase_internal, False, SIDOrganizzazione_internal, SIDTipoProblema1_internal, SIDTipoProblema2_internal, SIDElementoPadre)
            Else
                LogiXSP_internal.SPTipoProblema3AggiungiServizioEnterpriseAutorizzato(NomeServer_internal, NomeDatabase_internal, False, SIDOrganizzazione_internal, SIDTipoProblema1_internal, SIDTipoProblema2_internal, SIDTipoProblema3_internal, SIDElementoPadre)
            End If
        End If

        ' On error the message comes from the SP object and the dialog stays open so the user can
        ' retry; on success the result becomes True before the form closes.
        If LogiXSP_internal.ErroreProcedura Then
            MsgBox(LogiXSP_internal.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
        Else
            ValoreRitorno_internal = True
            MsgBox(My.Resources.L_oggetto_è_stato_aggiunto_correttamente, MsgBoxStyle.Information, My.Resources.Attenzione)

            Close()
        End If

    End Sub

    ''' <summary>
    ''' Records a cancel explicitly, overriding any earlier value, before closing.
    ''' </summary>
    Private Sub ButtonAnnulla_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonAnnulla.Click
        ValoreRitorno_internal = False
        Close()
    End Sub

    ''' <summary>
    ''' Only the specific-element radio is handled. In a radio group its CheckedChanged also fires
    ''' when it becomes unchecked, so both combos are enabled exactly while that option is checked.
    ''' </summary>
    Private Sub RadioButtonSelezionaElementoSpecifico_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButtonSelezionaElementoSpecifico.CheckedChanged
        ImageComboBoxGruppiDiServizi.Enabled = RadioButtonSelezionaElementoSpecifico.Checked
        ImageComboBoxElementi.Enabled = RadioButtonSelezionaElementoSpecifico.Checked
    End Sub

#End Region

End Class
