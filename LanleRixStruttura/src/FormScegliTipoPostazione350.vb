' Modal picker listing the workstation types of one organization. The caller passes server,
' database, timeout and organization to ShowDialogConDati, which keeps them in fields before
' ShowDialog, because Load runs inside that call and CaricaValori reads them. The combo always
' begins with the predefined type, followed by the types from TipiPostazione ordered by
' description. OK returns the chosen type's Guid and Annulla returns GUID_NULLO. If the connection
' or the query fails, a disabled access-denied entry is added and the predefined type stays
' selected.
Imports System.Data.SqlClient

Imports LanleRix.StoredProcedures

Public Class FormScegliTipoPostazione350

    Private ValoreRitorno As Guid = FunzioniRentador.GUID_NULLO
    Private Icone_internal As New LanleRix.IconeHardware.Icone
    Private NomeServer_internal As String = ""
    Private NomeDatabase_internal As String = ""
    Private ConnectionTimeOut_internal As Short = 0
    Private SIDOrganizzazione_internal As Guid

    ''' <summary>
    ''' Parameters must be stored before ShowDialog, since the Load handler uses them to query the
    ''' database.
    ''' </summary>
    Public Function ShowDialogConDati(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Short, ByVal SIDOrganizzazione As Guid) As Guid

        NomeServer_internal = NomeServer
        NomeDatabase_internal = NomeDatabase
        ConnectionTimeOut_internal = ConnectionTimeOut
        SIDOrganizzazione_internal = SIDOrganizzazione

        ShowDialog()

        Return ValoreRitorno

    End Function

    Private Sub FormScegliTipoPostazione_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim iControl As Int16 = 0

        'Globalizzazione controlli
        Call GlobalizzaControlli()

        LabelTipoPostazione.BackColor = System.Drawing.SystemColors.Control

        'Inizializzazione variabili
        iControl = 0

        'Assegnazione dei TAB index
        ImageComboTipoPostazione.TabIndex = iControl
        iControl += 1
        ButtonOK.TabIndex = iControl
        iControl += 1
        ButtonAnnulla.TabIndex = iControl

        'Caricamento valori
        Call CaricaValori()

    End Sub

    Sub GlobalizzaControlli()

        'Titolo form
        Me.Text = My.Resources.Seleziona_un_tipo_di_postazione

        LabelTipoPostazione.Text = My.Resources.Tipo_postazione

        'Buttons
        ButtonOK.Text = My.Resources.OK
        ButtonAnnulla.Text = My.Resources.Annulla

    End Sub

    Sub CaricaValori()
        Dim StringaSQL As String = ""
        Dim SqlConnectionLocale As SqlConnection
        Dim SqlCommandLocale As SqlCommand
        Dim SqlDataReaderLocale As SqlDataReader = Nothing
        ' Despite its name, this flag becomes True when opening the connection or running the
        ' query fails. It steers the fallback branches below.
        Dim RecordsetAperto As Boolean = False
        Dim SIDTipoOggettoMovimentabile As Guid
        Dim DescrizioneTipoOggettoMovimentabile As String = ""
        Dim NewItem As LanleRix.ImageControls.ImageControlItem
        Dim Contatore As Integer
        Dim CodiceIcona As Integer
        ' SP is used here only to build the connection string, with the caller's timeout.
        Dim SP As New StoredProcedures.SP(ConnectionTimeOut_internal)
        Contatore = 0

        ImageComboTipoPostazione.Clear()

        ' The predefined type is added by hand at index 0. Its icon code is an index into
        ' ImageListDinamica.
        CodiceIcona = Icone_internal.CodiceIconaDinamicaPerSIDTipoPostazione(NomeServer_internal, NomeDatabase_internal, SIDOrganizzazione_internal, GUID_POSTAZIONE_PREDEFINITA)

        NewItem = New LanleRix.ImageControls.ImageControlItem
        NewItem.Image = Icone_internal.ImageListDinamica.Images(CodiceIcona)
        NewItem.Text = My.Resources.Tipo_di_postazione_predefinito
        NewItem.Tag = GUID_POSTAZIONE_PREDEFINITA
        ImageComboTipoPostazione.AddItem(NewItem)

        '--------------------------------------------------------------------------------------------------
        '       Apertura del database
        '--------------------------------------------------------------------------------------------------
        SqlConnectionLocale = New SqlConnection(SP.StringaConnessione(NomeServer_internal, NomeDatabase_internal))
        Try
            SqlConnectionLocale.Open()
        Catch ExceptionSQL As Exception
            RecordsetAperto = True
            ' The error message is kept in StringaSQL but never shown. The user sees only the
            ' access-denied entry.
            StringaSQL = ExceptionSQL.Message
        End Try

        If Not RecordsetAperto Then
            ' Contatore counts combo entries; after the predefined one it is 1.
            Contatore += 1
            '----------------------------------------------------------------------------------------------------------
            '       Composizione della stringa SQL
            '----------------------------------------------------------------------------------------------------------
            StringaSQL = "Select SIDTipoPostazione, DescrizioneTipoPostazione"
            StringaSQL += " from TipiPostazione"
            StringaSQL += " where SIDOrganizzazione = @SIDOrganizzazione"
            ' The load and 250-unload types are excluded, and so is the predefined type, which
            ' would otherwise appear twice. These Guids are inlined as literals, while the
            ' organization goes in as a parameter.
            StringaSQL += "   and SIDTipoPostazione <> '" & GUID_POSTAZIONE_CARICO.ToString & "'"
            StringaSQL += "   and SIDTipoPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
            StringaSQL += "   and SIDTipoPostazione <> '" & GUID_POSTAZIONE_PREDEFINITA.ToString & "'"
            ' Ordering affects only the queried rows; the hand-added predefined entry stays first.
            StringaSQL += " order by DescrizioneTipoPostazione"

            RecordsetAperto = False
            SqlCommandLocale = New SqlCommand(StringaSQL, SqlConnectionLocale)
            SqlCommandLocale.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione_internal)
            Try
                SqlDataReaderLocale = SqlCommandLocale.ExecuteReader
            Catch ExceptionSQL As Exception
                RecordsetAperto = True
                StringaSQL = ExceptionSQL.Message
            End Try

            If Not RecordsetAperto Then
                With SqlDataReaderLocale
                    ' With no rows, the combo keeps just the predefined entry.
                    If .HasRows Then

                        '------------------------------------------------------------------------------
                        '   Lettura diretta dell'sqlDataReader
                        '------------------------------------------------------------------------------
                        Do While .Read = True
                            '------------------------------------------------------------------------------
                            '   Lettura dei campi
                            '------------------------------------------------------------------------------
                            SIDTipoOggettoMovimentabile = .GetGuid(0)

                            ' GetString throws on a NULL description, so the column must hold a
                            ' value for every row read.
                            DescrizioneTipoOggettoMovimentabile = Trim(.GetString(1))


                            '------------------------------------------------------------------------------
                            '   Azioni in base ai valori letti
                            '------------------------------------------------------------------------------
                            'Caricamento dell'icona e dei dati contestualmente
                            CodiceIcona = Icone_internal.CodiceIconaDinamicaPerSIDTipoPostazione(NomeServer_internal, NomeDatabase_internal, SIDOrganizzazione_internal, SIDTipoOggettoMovimentabile)

                            NewItem = New LanleRix.ImageControls.ImageControlItem
                            NewItem.Image = Icone_internal.ImageListDinamica.Images(CodiceIcona)
                            NewItem.Text = DescrizioneTipoOggettoMovimentabile
                            NewItem.Tag = SIDTipoOggettoMovimentabile
                            ImageComboTipoPostazione.AddItem(NewItem)

                            Contatore += 1

                        Loop

                    End If

                    ' The reader is closed before the connection is closed further down.
                    .Close()
                End With
                SqlDataReaderLocale = Nothing

            Else
                ' Query failure: the access-denied entry lands at index 1, after the predefined
                ' one. Index 0 is selected and the combo is locked, so OK returns
                ' GUID_POSTAZIONE_PREDEFINITA, not GUID_NULLO.
                NewItem = New LanleRix.ImageControls.ImageControlItem
                NewItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_POSTAZIONE_VIETATA)
                NewItem.Text = My.Resources.ACCESSO_NEGATO
                NewItem.Tag = GUID_NULLO
                ImageComboTipoPostazione.AddItem(NewItem)

                ImageComboTipoPostazione.SelectedIndex = 0
                ImageComboTipoPostazione.Enabled = False

            End If

            SqlConnectionLocale.Close()
        Else
            ' Connection failure is handled the same way as a query failure. The combo locks on
            ' the predefined type and the access-denied entry sits at index 1.
            NewItem = New LanleRix.ImageControls.ImageControlItem
            NewItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_POSTAZIONE_VIETATA)
            NewItem.Text = My.Resources.ACCESSO_NEGATO
            NewItem.Tag = GUID_NULLO
            ImageComboTipoPostazione.AddItem(NewItem)

            ImageComboTipoPostazione.SelectedIndex = 0
            ImageComboTipoPostazione.Enabled = False

        End If

        ' On every path, the predefined type ends up selected by default.
        ImageComboTipoPostazione.SelectedIndex = 0

    End Sub

    Private Sub ButtonOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOK.Click
        ' The Tag holds a Guid: the predefined type, a type read from the table, or GUID_NULLO for
        ' the access-denied entry.
        ValoreRitorno = ImageComboTipoPostazione.SelectedItem.Tag
        Close()
    End Sub

    Private Sub ButtonAnnulla_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAnnulla.Click
        ' Cancelling reports GUID_NULLO, meaning no type was chosen.
        ValoreRitorno = FunzioniRentador.GUID_NULLO
    End Sub
End Class
