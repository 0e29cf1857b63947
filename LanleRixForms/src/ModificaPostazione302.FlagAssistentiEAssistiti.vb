' Loads and edits a station's data in this control: three flag combos filled from the
' organization's flag type tables, and two grids listing the stations that assist this one and the
' stations it assists, read from PostazioniAssistenti joined to Postazioni. Each loader opens its
' own SqlConnection and reads with a SqlDataReader. On success it rebuilds the grid header before
' adding rows; on failure it shows a disabled error grid or a forbidden-icon combo entry. The
' single-station Aggiungi methods find the grid column by name, so a header must already exist.
' Change handlers copy edits into properties and call ModificaValori only when
' FinestraInCaricamento is false.
Imports Microsoft.Msagl.Drawing


Imports LanleRix.IconeHardware
Imports LanleRix.ImageControls

Imports LanleRix.StoredProcedures

Imports System.Text


Partial Public Class ModificaPostazione302
   Inherits System.Windows.Forms.UserControl


#Region " --------------- FUNZIONI COMUNI - Flag --------------- "
   ''' <summary>
   ''' Carica il combo dei flag della postazione.
   ''' Vengono filtrati solo i flag abilitati per l'azienda
   ''' </summary>
   ''' <remarks></remarks>
   Public Sub CaricaFlagPostazione()
      ' The locals below are shared by the three combo sections, which run in order flag 1, flag
      ' 2, flag 3 over one connection; CommandText holds first an error text, then each query in
      ' turn.
      Dim ConnessioneSql As SqlClient.SqlConnection
      Dim ComandoSql As SqlClient.SqlCommand
      Dim MiaDataReader As SqlClient.SqlDataReader = Nothing
      Dim Errore_sw As Boolean
      Dim CommandText As String = ""
      Dim DescrizioneTipoFlag As String
      Dim SIDTipoFlag As Guid
      Dim ImageControlItem As ImageControlItem

      ' All three conditions must hold or the method does nothing, leaving the combos with their
      ' previous items; a timeout of 0 still passes, and only a negative value stops loading.
      If Me.ConnectionTimeOut_internal >= 0 And Me.NomeServer_internal <> "" And Me.NomeDataBase_internal <> "" Then
         '
         ' Inizializzazione apertura connessione
         '
         ConnessioneSql = New SqlClient.SqlConnection(Me.LogiXSP_internal.StringaConnessione(Me.NomeServer_internal, Me.NomeDataBase_internal))
         ' If the connection cannot be opened, each combo shows only a forbidden-icon entry tagged
         ' with the record's flag SID. The error text is kept only in CommandText.
         Try
            ' apre la connessione
            ConnessioneSql.Open()
         Catch ex As System.Exception
            ' errore di connessione al db
            Errore_sw = True
            CommandText = ex.Message
         End Try
         ' One open connection serves all three queries in turn, so each reader must be closed
         ' before the next ExecuteReader; a SqlConnection without multiple active result sets
         ' allows only one open reader at a time.
         If Errore_sw = False Then
            '
            ' CARICAMENTO FLAG definito dall'utente nella tabella TipiFlag1Postazione
            '
            Dim Indice As Integer = 0
            ' Clearing first keeps repeated calls from stacking items. Indice holds the position
            ' the next item will take, so it is raised after every AddItem, placeholder included.
            ImageComboTipiFlag1Postazione.Clear()

            ' Index 0 is a placeholder meaning no flag, tagged with GUID_SISTEMA and selected up
            ' front; it stays selected when the record's SIDFlag1Postazione matches none of the
            ' rows read.
            ImageControlItem = New ImageControlItem
            ImageControlItem.Image = Me.Icone_internal.ImageListDinamica.Images.Item(Me.Icone_internal.IMMAGINE_FLAG)
            ImageControlItem.Text = My.Resources.Flag_non_definito
            ImageControlItem.Tag = ModuloFunzioni.GUID_SISTEMA
            Me.ImageComboTipiFlag1Postazione.AddItem(ImageControlItem)
            Me.ImageComboTipiFlag1Postazione.SelectedIndex = 0
            Indice = Indice + 1

            'definizione della lettura dalla tabella di TipiFlag1Postazione
            CommandText = "Select SIDFlag1Postazione, DescrizioneFlag1Postazione"
            CommandText = CommandText & " from TipiFlag1Postazione"
            CommandText = CommandText & " where SIDOrganizzazione = @SIDOrganizzazione"
            ' Rows tagged with the system GUID are left out so the placeholder above is not listed
            ' twice; the filter on organization limits the list to the current one, and the sort
            ' by description fixes the item order.
            CommandText = CommandText & "   and SIDFlag1Postazione <> @SIDSistema"
            CommandText = CommandText & " order by DescrizioneFlag1Postazione"


            ' carica i valori dei flag
            Errore_sw = False
            ComandoSql = New SqlClient.SqlCommand(CommandText, ConnessioneSql)
            ' Both GUIDs are bound as their text form; the same two parameters are repeated for
            ' each of the three queries.
            ComandoSql.Parameters.AddWithValue("@SIDOrganizzazione", Me.SIDOrganizzazione.ToString)
            ComandoSql.Parameters.AddWithValue("@SIDSistema", ModuloFunzioni.GUID_SISTEMA.ToString)
            Try
               ' If this throws, Errore_sw is set and the reader block is skipped, so the combo
               ' gets the forbidden entry instead of data.
               MiaDataReader = ComandoSql.ExecuteReader()
            Catch ex As SystemException
               Errore_sw = True
               CommandText = ex.Message
            End Try
            If Errore_sw = False Then 'se non ha dato errore
               With MiaDataReader
                  If .HasRows = True Then 'se ha letto dei dati
                     Do While .Read
                        ' Column 0 must be a uniqueidentifier and column 1 a non-null string,
                        ' since GetGuid and GetString do not convert; descriptions are trimmed
                        ' before display.
                        SIDTipoFlag = .GetGuid(0)
                        DescrizioneTipoFlag = Trim(.GetString(1))

                        ImageControlItem = New ImageControlItem
                        ImageControlItem.Image = Me.Icone_internal.ImageListDinamica.Images.Item(Me.Icone_internal.IMMAGINE_FLAG)
                        ImageControlItem.Text = DescrizioneTipoFlag
                        ImageControlItem.Tag = SIDTipoFlag
                        Me.ImageComboTipiFlag1Postazione.AddItem(ImageControlItem)

                        ' Worked example: with the placeholder at 0, rows A, B, C read in that
                        ' order get indexes 1, 2, 3. If the record's flag is B, Indice is 2 when B
                        ' is added, so B becomes the selection. The item exists before
                        ' SelectedIndex is set because AddItem runs first.
                        If SIDTipoFlag = Me.SIDFlag1Postazione Then
                           Me.ImageComboTipiFlag1Postazione.SelectedIndex = Indice
                        End If

                        Indice = Indice + 1
                     Loop
                  End If
                  ' Closing the reader here frees the shared connection for the flag 2 query
                  ' below.
                  .Close()
               End With
            Else
               ' On query failure the combo holds the placeholder at 0 and this forbidden entry at
               ' 1. Indice is 1 at this point, so the forbidden entry is selected, and its Tag
               ' carries the record's current flag SID rather than GUID_SISTEMA.
               ImageControlItem = New ImageControlItem
               ImageControlItem.Image = Me.Icone_internal.ImageListDinamica.Images.Item(Me.Icone_internal.IMMAGINE_FLAG_VIETATO)
               ImageControlItem.Text = My.Resources.ACCESSO_NEGATO
               ImageControlItem.Tag = Me.SIDFlag1Postazione
               Me.ImageComboTipiFlag1Postazione.AddItem(ImageControlItem)
               Me.ImageComboTipiFlag1Postazione.SelectedIndex = Indice
            End If



            ' Indice restarts at 0 for the second combo; the steps repeat flag 1 with the
            ' TipiFlag2Postazione table, its columns and SIDFlag2Postazione.
            Indice = 0
            ImageComboTipiFlag2Postazione.Clear()

            ImageControlItem = New ImageControlItem
            ImageControlItem.Image = Me.Icone_internal.ImageListDinamica.Images.Item(Me.Icone_internal.IMMAGINE_FLAG)
            ImageControlItem.Text = My.Resources.Flag_non_definito
            ImageControlItem.Tag = ModuloFunzioni.GUID_SISTEMA
            Me.ImageComboTipiFlag2Postazione.AddItem(ImageControlItem)
            Me.ImageComboTipiFlag2Postazione.SelectedIndex = 0
            Indice = Indice + 1

            'definizione della lettura dalla tabella di TipiFlag2Postazione
            CommandText = "Select SIDFlag2Postazione, DescrizioneFlag2Postazione"
            CommandText = CommandText & " from TipiFlag2Postazione"
            CommandText = CommandText & " where SIDOrganizzazione = @SIDOrganizzazione"
            CommandText = CommandText & "   and SIDFlag2Postazione <> @SIDSistema"
            CommandText = CommandText & " order by DescrizioneFlag2Postazione"


            ' Reset so that a failure in the flag 1 query does not mark this one as failed; each
            ' combo's outcome is independent, so flag 2 can load even when flag 1 shows access
            ' denied.
            Errore_sw = False
            ComandoSql = New SqlClient.SqlCommand(CommandText, ConnessioneSql)
            ComandoSql.Parameters.AddWithValue("@SIDOrganizzazione", Me.SIDOrganizzazione.ToString)
            ComandoSql.Parameters.AddWithValue("@SIDSistema", ModuloFunzioni.GUID_SISTEMA.ToString)
            Try
               MiaDataReader = ComandoSql.ExecuteReader()
            Catch ex As SystemException
               Errore_sw = True
               CommandText = ex.Message
            End Try
            If Errore_sw = False Then 'se non ha dato errore
               Dim SIDTipoFlag2Postazione As Guid
               Dim DescrizioneTipoFlag2Postazione As String
               With MiaDataReader
                  If .HasRows = True Then 'se ha letto dei dati
                     Do While .Read
                        SIDTipoFlag2Postazione = .GetGuid(0)
                        DescrizioneTipoFlag2Postazione = Trim(.GetString(1))

                        ImageControlItem = New ImageControlItem
                        ImageControlItem.Image = Me.Icone_internal.ImageListDinamica.Images.Item(Me.Icone_internal.IMMAGINE_FLAG)
                        ImageControlItem.Text = DescrizioneTipoFlag2Postazione
                        ImageControlItem.Tag = SIDTipoFlag2Postazione
                        Me.ImageComboTipiFlag2Postazione.AddItem(ImageControlItem)

                        ' A match moves the selection off the placeholder; with duplicate SIDs the
                        ' last matching row would win, since each match overwrites SelectedIndex.
                        If SIDTipoFlag2Postazione = Me.SIDFlag2Postazione Then
                           Me.ImageComboTipiFlag2Postazione.SelectedIndex = Indice
                        End If

                        Indice = Indice + 1
                     Loop
                  End If
                  .Close()
               End With
            Else
               ImageControlItem = New ImageControlItem
               ImageControlItem.Image = Me.Icone_internal.ImageListDinamica.Images.Item(Me.Icone_internal.IMMAGINE_FLAG_VIETATO)
               ImageControlItem.Text = My.Resources.ACCESSO_NEGATO
               ImageControlItem.Tag = Me.SIDFlag2Postazione
               Me.ImageComboTipiFlag2Postazione.AddItem(ImageControlItem)
               Me.ImageComboTipiFlag2Postazione.SelectedIndex = Indice
            End If


            ' Caricamento del combo del flag 3
            Indice = 0
            ' Same pattern again for the third combo, reading TipiFlag3Postazione.
            ImageComboTipiFlag3Postazione.Clear()

            ImageControlItem = New ImageControlItem
            ImageControlItem.Image = Me.Icone_internal.ImageListDinamica.Images.Item(Me.Icone_internal.IMMAGINE_FLAG)
            ImageControlItem.Text = My.Resources.Flag_non_definito
            ImageControlItem.Tag = ModuloFunzioni.GUID_SISTEMA
            Me.ImageComboTipiFlag3Postazione.AddItem(ImageControlItem)
            Me.ImageComboTipiFlag3Postazione.SelectedIndex = 0
            Indice = Indice + 1

            'definizione della lettura dalla tabella di TipiFlag3Postazione
            CommandText = "Select SIDFlag3Postazione, DescrizioneFlag3Postazione"
            CommandText = CommandText & " from TipiFlag3Postazione"
            CommandText = CommandText & " where SIDOrganizzazione = @SIDOrganizzazione"
            CommandText = CommandText & "   and SIDFlag3Postazione <> @SIDSistema"
            CommandText = CommandText & " order by DescrizioneFlag3Postazione"

            Errore_sw = False
            ComandoSql = New SqlClient.SqlCommand(CommandText, ConnessioneSql)
            ComandoSql.Parameters.AddWithValue("@SIDOrganizzazione", Me.SIDOrganizzazione.ToString)
            ComandoSql.Parameters.AddWithValue("@SIDSistema", ModuloFunzioni.GUID_SISTEMA.ToString)
            Try
               MiaDataReader = ComandoSql.ExecuteReader()
            Catch ex As SystemException
               Errore_sw = True
               CommandText = ex.Message
            End Try

            If Errore_sw = False Then   'se non ha dato errore
               ' This local shares its name with the control's member. The comparison in the loop
               ' relies on the Me. prefix to read the record's flag rather than the row just read.
               Dim SIDFlag3Postazione As Guid
               Dim DescrizioneFlag3Postazione As String
               With MiaDataReader
                  If .HasRows = True Then 'se ha letto dei dati
                     Do While .Read

                        SIDFlag3Postazione = .GetGuid(0)
                        DescrizioneFlag3Postazione = Trim(.GetString(1))

                        ImageControlItem = New ImageControlItem
                        ImageControlItem.Image = Me.Icone_internal.ImageListDinamica.Images.Item(Me.Icone_internal.IMMAGINE_FLAG)
                        ImageControlItem.Text = DescrizioneFlag3Postazione
                        ImageControlItem.Tag = SIDFlag3Postazione

                        Me.ImageComboTipiFlag3Postazione.AddItem(ImageControlItem)
                        If SIDFlag3Postazione = Me.SIDFlag3Postazione Then
                           Me.ImageComboTipiFlag3Postazione.SelectedIndex = Indice
                        End If

                        Indice = Indice + 1
                     Loop
                  End If
                  .Close()
               End With
            Else
               ImageControlItem = New ImageControlItem
               ImageControlItem.Image = Me.Icone_internal.ImageListDinamica.Images.Item(Me.Icone_internal.IMMAGINE_FLAG_VIETATO)
               ImageControlItem.Text = My.Resources.ACCESSO_NEGATO
               ImageControlItem.Tag = Me.SIDFlag3Postazione
               Me.ImageComboTipiFlag3Postazione.AddItem(ImageControlItem)
               Me.ImageComboTipiFlag3Postazione.SelectedIndex = Indice
            End If

            'chiude la connessione 
            Call ConnessioneSql.Close()
         Else
            ' connessione non riuscita: ogni combo mostra l'accesso negato con il flag del record
            ImageComboTipiFlag1Postazione.Clear()
            ' With no connection there is no placeholder, so the forbidden entry is the only item
            ' and sits at index 0, unlike the query-failure case where it lands at index 1.
            ImageControlItem = New ImageControlItem
            ImageControlItem.Image = Me.Icone_internal.ImageListDinamica.Images.Item(Me.Icone_internal.IMMAGINE_FLAG_VIETATO)
            ImageControlItem.Text = My.Resources.ACCESSO_NEGATO
            ImageControlItem.Tag = Me.SIDFlag1Postazione
            Me.ImageComboTipiFlag1Postazione.AddItem(ImageControlItem)
            Me.ImageComboTipiFlag1Postazione.SelectedIndex = 0

            ' Flag 2 and flag 3 get the same single-entry layout, each tagged with its own record
            ' flag SID.
            ImageComboTipiFlag2Postazione.Clear()
            ImageControlItem = New ImageControlItem
            ImageControlItem.Image = Me.Icone_internal.ImageListDinamica.Images.Item(Me.Icone_internal.IMMAGINE_FLAG_VIETATO)
            ImageControlItem.Text = My.Resources.ACCESSO_NEGATO
            ImageControlItem.Tag = Me.SIDFlag2Postazione
            Me.ImageComboTipiFlag2Postazione.AddItem(ImageControlItem)
            Me.ImageComboTipiFlag2Postazione.SelectedIndex = 0

            ImageComboTipiFlag3Postazione.Clear()
            ImageControlItem = New ImageControlItem
            ImageControlItem.Image = Me.Icone_internal.ImageListDinamica.Images.Item(Me.Icone_internal.IMMAGINE_FLAG_VIETATO)
            ImageControlItem.Text = My.Resources.ACCESSO_NEGATO
            ImageControlItem.Tag = Me.SIDFlag3Postazione
            Me.ImageComboTipiFlag3Postazione.AddItem(ImageControlItem)
            Me.ImageComboTipiFlag3Postazione.SelectedIndex = 0
         End If
      End If ' fine connessione
   End Sub
#End Region

#Region " --------------- TABELLA Assistenti - PostazioniAssistenti ------------------ "
   ''' <summary>
   ''' Rebuilds the assistants grid on each call. On success the header is reset and one row is
   ''' added per assisting station. On any connection or query failure the grid becomes a disabled
   ''' single-row error view showing the exception message.
   ''' </summary>
   Public Sub CaricaAssistenti()
      Dim ConnessioneSql As SqlClient.SqlConnection
      Dim ComandoSql As SqlClient.SqlCommand
      Dim MiaDataReader As SqlClient.SqlDataReader
      Dim Errore_sw As Boolean
      Dim CommandText As String = ""
      Dim MsgErrore As String = ""
      Dim SIDPostazioneAssistente As Guid      ' ID della postazione assistente alla postazione data
      Dim DescrizionePostazioneAssistente As String

      '
      ' Inizializzazione apertura connessione
      '
      ConnessioneSql = New SqlClient.SqlConnection(Me.LogiXSP_internal.StringaConnessione(Me.NomeServer_internal, Me.NomeDataBase_internal))
      Try
         ' apre la connessione
         ConnessioneSql.Open()
      Catch ex As System.Exception
         ' errore di connessione al db
         Errore_sw = True
         MsgErrore = ex.Message
      End Try
      If Errore_sw = False Then
         '
         ' Legge le postazioni assistenti della postazione
         '
         CommandText = "Select PostazioniAssistenti.SIDPostazioneAssistente, "
         ' Selects links where this station is the assisted one
         ' (PostazioniAssistenti.SIDPostazione) and returns the linked SIDPostazioneAssistente.
         ' The join to Postazioni matches both organization and station ID to fetch the container
         ' flag and description.
         CommandText = CommandText & "Postazioni.Contenitore, " & _
                                    "Postazioni.DescrizionePostazione"
         CommandText = CommandText & " from PostazioniAssistenti"
         CommandText = CommandText & " inner join Postazioni"
         CommandText = CommandText & "   on PostazioniAssistenti.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
         CommandText = CommandText & "   and PostazioniAssistenti.SIDPostazioneAssistente = Postazioni.SIDPostazione"
         CommandText = CommandText & " where PostazioniAssistenti.SIDOrganizzazione = @SIDOrganizzazione"
         CommandText = CommandText & "   and PostazioniAssistenti.SIDPostazione = @SIDPostazione"
         CommandText = CommandText & " order by Postazioni.DescrizionePostazione"


         ComandoSql = New SqlClient.SqlCommand(CommandText, ConnessioneSql)
         ComandoSql.Parameters.AddWithValue("@SIDOrganizzazione", Me.SIDOrganizzazione.ToString)
         ' The filter uses this control's own station, SIDPostazione_internal, so the grid lists
         ' the links of the station being edited.
         ComandoSql.Parameters.AddWithValue("@SIDPostazione", Me.SIDPostazione_internal.ToString)
         Try
            MiaDataReader = ComandoSql.ExecuteReader()
         Catch ex As SystemException
            Errore_sw = True
            MsgErrore = ex.Message
         End Try
         If Errore_sw = False Then 'se non ha dato errore
            ' The header is reset only once the reader is open; it clears columns and rows, so a
            ' reload never duplicates entries. With zero rows the grid is left enabled with just
            ' the empty header.
            Me.AggiungiTestataTabellaAssistenti()
            With MiaDataReader
               If .HasRows = True Then 'se ha letto dei dati
                  Do While .Read
                     SIDPostazioneAssistente = .GetGuid(0)
                     ' Me.SwContenitore is overwritten for each row and, after the loop, holds the
                     ' last row's container flag; the same value goes to the row helper to choose
                     ' the icon.
                     Me.SwContenitore = .GetBoolean(1)
                     DescrizionePostazioneAssistente = Trim(.GetString(2))
                     Me.AggiungiRigaTabellaAssistenti(SIDPostazioneAssistente, Me.SwContenitore, DescrizionePostazioneAssistente)
                  Loop
               End If
               .Close()
            End With
         Else
            ' MsgErrore, the exception message, becomes the text of the single error row.
            Me.AggiungiTestataTabellaAssistentiAccessoNegato(MsgErrore)
         End If
         'chiude la connessione 
         Call ConnessioneSql.Close()
      Else
         ' Connection failure uses the same disabled error view as a query failure, so the grid
         ' looks the same for both.
         Me.AggiungiTestataTabellaAssistentiAccessoNegato(MsgErrore)
      End If ' fine connessione
   End Sub
   ''' <summary>
   ''' aggiunge la singola postazione alla griglia delle relazioni tra postazioni
   ''' </summary>
   ''' <param name="SIDPostazioneAssistente"></param>
   ''' <remarks></remarks>
   Public Sub AggiungiPostazioneATabellaAssistenti(ByVal SIDPostazioneAssistente As Guid)
      ' Appends one station to the assistants grid after looking it up by ID. It neither clears
      ' the grid nor checks whether the SID is already listed, so two calls with the same ID add
      ' two rows. The row helper finds the column by name, and both header builders create that
      ' name.
      Dim ConnessioneSql As SqlClient.SqlConnection
      Dim ComandoSql As SqlClient.SqlCommand
      Dim MiaDataReader As SqlClient.SqlDataReader
      Dim Errore_sw As Boolean
      Dim CommandText As String = ""
      Dim MsgErrore As String = ""
      Dim DescrizionePostazioneAssistente As String

      '
      ' Inizializzazione apertura connessione
      '
      ConnessioneSql = New SqlClient.SqlConnection(Me.LogiXSP_internal.StringaConnessione(Me.NomeServer_internal, Me.NomeDataBase_internal))
      Try
         ' apre la connessione
         ConnessioneSql.Open()
      Catch ex As System.Exception
         ' errore di connessione al db
         Errore_sw = True
         MsgErrore = ex.Message
      End Try
      If Errore_sw = False Then
         '
         ' prende la descrizione della postazione
         '
         CommandText = "Select Contenitore, DescrizionePostazione"
         CommandText = CommandText & " from Postazioni"
         CommandText = CommandText & " where SIDOrganizzazione = @SIDOrganizzazione"
         ' The filter uses the SIDPostazioneAssistente argument, not the control's own station.
         CommandText = CommandText & "   and SIDPostazione = @SIDPostazione"

         ComandoSql = New SqlClient.SqlCommand(CommandText, ConnessioneSql)
         ComandoSql.Parameters.AddWithValue("@SIDOrganizzazione", Me.SIDOrganizzazione.ToString)
         ComandoSql.Parameters.AddWithValue("@SIDPostazione", SIDPostazioneAssistente.ToString)
         Try
            MiaDataReader = ComandoSql.ExecuteReader()
         Catch ex As SystemException
            Errore_sw = True
            MsgErrore = ex.Message
         End Try
         If Errore_sw = False Then 'se non ha dato errore
            With MiaDataReader
               ' Only the first row is read; when the ID matches nothing, no row is added and no
               ' message appears.
               If .HasRows = True Then 'se ha letto dei dati
                  .Read()
                  ' Like the bulk loader, this also leaves Me.SwContenitore set to the looked-up
                  ' station's container flag.
                  Me.SwContenitore = .GetBoolean(0)
                  DescrizionePostazioneAssistente = Trim(.GetString(1))
                  Me.AggiungiRigaTabellaAssistenti(SIDPostazioneAssistente, Me.SwContenitore, DescrizionePostazioneAssistente)
               End If
               .Close()
            End With
         Else
            ' Errors here go to a modal message box rather than into the grid, so the rows already
            ' shown stay on screen.
            MsgBox(MsgErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
         End If
         'chiude la connessione 
         Call ConnessioneSql.Close()
      Else
         MsgBox(MsgErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
      End If ' fine connessione
   End Sub
#End Region

#Region " --------------- TABELLA Assistiti - PostazioniAssistenti ---------------- "
   ''' <summary>
   ''' Same flow as CaricaAssistenti with the link read the other way: it fills the assisted grid
   ''' with the stations this one assists, and on any failure shows the disabled error view.
   ''' </summary>
   Public Sub CaricaAssistiti()
      Dim ConnessioneSql As SqlClient.SqlConnection
      Dim ComandoSql As SqlClient.SqlCommand
      Dim MiaDataReader As SqlClient.SqlDataReader
      Dim Errore_sw As Boolean
      Dim CommandText As String = ""
      Dim MsgErrore As String = ""
      Dim SIDPostazioneAssistito As Guid      ' ID della postazione assistita dalla postazione data
      Dim DescrizionePostazioneAssistito As String

      '
      ' Inizializzazione apertura connessione
      '
      ConnessioneSql = New SqlClient.SqlConnection(Me.LogiXSP_internal.StringaConnessione(Me.NomeServer_internal, Me.NomeDataBase_internal))
      Try
         ' apre la connessione
         ConnessioneSql.Open()
      Catch ex As System.Exception
         ' errore di connessione al db
         Errore_sw = True
         MsgErrore = ex.Message
      End Try
      If Errore_sw = False Then
         '
         ' Legge le postazioni assistite dalla postazione
         '
         CommandText = "Select PostazioniAssistenti.SIDPostazione, "
         ' The join here uses PostazioniAssistenti.SIDPostazione and the filter puts this station
         ' in SIDPostazioneAssistente. Example: a link row with SIDPostazione X and
         ' SIDPostazioneAssistente Y shows Y in X's assistants grid and X in Y's assisted grid.
         CommandText = CommandText & "Postazioni.Contenitore, " & _
                                    "Postazioni.DescrizionePostazione"
         CommandText = CommandText & " from PostazioniAssistenti"
         CommandText = CommandText & " inner join Postazioni"
         CommandText = CommandText & "   on PostazioniAssistenti.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
         CommandText = CommandText & "   and PostazioniAssistenti.SIDPostazione = Postazioni.SIDPostazione"
         CommandText = CommandText & " where PostazioniAssistenti.SIDOrganizzazione = @SIDOrganizzazione"
         CommandText = CommandText & "   and PostazioniAssistenti.SIDPostazioneAssistente = @SIDPostazione"
         CommandText = CommandText & " order by Postazioni.DescrizionePostazione"


         ComandoSql = New SqlClient.SqlCommand(CommandText, ConnessioneSql)
         ComandoSql.Parameters.AddWithValue("@SIDOrganizzazione", Me.SIDOrganizzazione.ToString)
         ComandoSql.Parameters.AddWithValue("@SIDPostazione", Me.SIDPostazione_internal.ToString)
         Try
            MiaDataReader = ComandoSql.ExecuteReader()
         Catch ex As SystemException
            Errore_sw = True
            MsgErrore = ex.Message
         End Try
         If Errore_sw = False Then 'se non ha dato errore
            ' As with assistants, the header reset waits for a successful query, and an empty
            ' result leaves only the header.
            Me.AggiungiTestataTabellaAssistiti()
            With MiaDataReader
               If .HasRows = True Then 'se ha letto dei dati
                  Do While .Read
                     SIDPostazioneAssistito = .GetGuid(0)
                     ' Me.SwContenitore is again overwritten per row and ends with the last
                     ' assisted station's flag.
                     Me.SwContenitore = .GetBoolean(1)
                     DescrizionePostazioneAssistito = Trim(.GetString(2))
                     Me.AggiungiRigaTabellaAssistiti(SIDPostazioneAssistito, Me.SwContenitore, DescrizionePostazioneAssistito)
                  Loop
               End If
               .Close()
            End With
         Else
            ' Query failure replaces the assisted grid with the red, disabled error row.
            Me.AggiungiTestataTabellaAssistitiAccessoNegato(MsgErrore)
         End If
         'chiude la connessione 
         Call ConnessioneSql.Close()
      Else
         Me.AggiungiTestataTabellaAssistitiAccessoNegato(MsgErrore)
      End If ' fine connessione
   End Sub
   ''' <summary>
   ''' aggiunge la singola postazione alla griglia delle relazioni tra postazioni
   ''' </summary>
   ''' <param name="SIDPostazioneAssistito"></param>
   ''' <remarks></remarks>
   Public Sub AggiungiPostazioneATabellaAssistiti(ByVal SIDPostazioneAssistito As Guid)
      ' Appends one assisted station by ID without clearing the grid or checking for an existing
      ' row with that SID; it relies on the column named NOME_COLONNA_DESCRIZIONE_ASSISTITO being
      ' present.
      Dim ConnessioneSql As SqlClient.SqlConnection
      Dim ComandoSql As SqlClient.SqlCommand
      Dim MiaDataReader As SqlClient.SqlDataReader
      Dim Errore_sw As Boolean
      Dim CommandText As String = ""
      Dim MsgErrore As String = ""
      Dim DescrizionePostazioneAssistito As String

      '
      ' Inizializzazione apertura connessione
      '
      ConnessioneSql = New SqlClient.SqlConnection(Me.LogiXSP_internal.StringaConnessione(Me.NomeServer_internal, Me.NomeDataBase_internal))
      Try
         ' apre la connessione
         ConnessioneSql.Open()
      Catch ex As System.Exception
         ' errore di connessione al db
         Errore_sw = True
         MsgErrore = ex.Message
      End Try
      If Errore_sw = False Then
         '
         ' prende la descrizione della postazione
         '
         CommandText = "Select Contenitore, DescrizionePostazione"
         CommandText = CommandText & " from Postazioni"
         CommandText = CommandText & " where SIDOrganizzazione = @SIDOrganizzazione"
         CommandText = CommandText & "   and SIDPostazione = @SIDPostazione"

         ComandoSql = New SqlClient.SqlCommand(CommandText, ConnessioneSql)
         ComandoSql.Parameters.AddWithValue("@SIDOrganizzazione", Me.SIDOrganizzazione.ToString)
         ' The lookup uses the argument's ID; a missing station adds nothing.
         ComandoSql.Parameters.AddWithValue("@SIDPostazione", SIDPostazioneAssistito.ToString)
         Try
            MiaDataReader = ComandoSql.ExecuteReader()
         Catch ex As SystemException
            Errore_sw = True
            MsgErrore = ex.Message
         End Try
         If Errore_sw = False Then 'se non ha dato errore
            With MiaDataReader
               If .HasRows = True Then 'se ha letto dei dati
                  ' Only the first matching row is used.
                  .Read()
                  Me.SwContenitore = .GetBoolean(0)
                  DescrizionePostazioneAssistito = Trim(.GetString(1))
                  Me.AggiungiRigaTabellaAssistiti(SIDPostazioneAssistito, Me.SwContenitore, DescrizionePostazioneAssistito)
               End If
               .Close()
            End With
         Else
            ' Failures show a message box and leave the grid's current rows unchanged.
            MsgBox(MsgErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
         End If
         'chiude la connessione 
         Call ConnessioneSql.Close()
      Else
         MsgBox(MsgErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
      End If ' fine connessione
   End Sub
#End Region

#Region " --------------- FUNZIONI GRIGLIA  - Assistiti e Assistenti --------------- "
   ''' <summary>
   ''' Resets the assisted grid to one string column, the designer field
   ''' ColonnaDescrizioneAssistito. That same column object is reused on every call, so
   ''' Columns.Clear must run before Columns.Add, because a column already in the grid cannot be
   ''' added again.
   ''' </summary>
   Private Sub AggiungiTestataTabellaAssistiti()
      ' riferimento al controllo DataGridView
      With Me.GrigliaElencoAssistiti
         .Columns.Clear()
         .Rows.Clear()

         'larghezza minima della colonna
         Me.ColonnaDescrizioneAssistito.MinimumWidth = 400
         Me.ColonnaDescrizioneAssistito.ValueType = "".GetType
         ' Or with Regular leaves the style unchanged because Regular is 0, so Bold (1) Or 0 stays
         ' Bold; the result is a new Font copying the grid's font and style.
         Me.ColonnaDescrizioneAssistito.DefaultCellStyle.Font = New System.Drawing.Font(.Font, .Font.Style Or System.Drawing.FontStyle.Regular)
         Me.ColonnaDescrizioneAssistito.HeaderText = My.Resources.Postazione
         Me.ColonnaDescrizioneAssistito.Name = NOME_COLONNA_DESCRIZIONE_ASSISTITO
         Me.ColonnaDescrizioneAssistito.Visible = True
         Me.ColonnaDescrizioneAssistito.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
         Me.ColonnaDescrizioneAssistito.SortMode = DataGridViewColumnSortMode.Automatic ' non Programmatic (che vuol dire che non si ordina più)
         .Columns.Add(ColonnaDescrizioneAssistito)

         ' dimensiona tutte le colonne ed righe in base al testo
         .AutoResizeColumns()
         .AutoResizeRows()
         ' Re-enables the grid, which the access-denied layout disables, so a successful reload
         ' after an error is usable again.
         .Enabled = True
      End With

   End Sub
   ''' <summary>
   ''' Twin of the assisted header builder for GrigliaElencoAssistenti and
   ''' ColonnaDescrizioneAssistente, with the same clear-before-add rule for the reused column.
   ''' </summary>
   Private Sub AggiungiTestataTabellaAssistenti()
      ' riferimento al controllo DataGridView
      With Me.GrigliaElencoAssistenti
         .Columns.Clear()
         .Rows.Clear()

         'larghezza minima della colonna
         Me.ColonnaDescrizioneAssistente.MinimumWidth = 400
         Me.ColonnaDescrizioneAssistente.ValueType = "".GetType
         Me.ColonnaDescrizioneAssistente.DefaultCellStyle.Font = New System.Drawing.Font(.Font, .Font.Style Or System.Drawing.FontStyle.Regular)
         Me.ColonnaDescrizioneAssistente.HeaderText = My.Resources.Postazione
         Me.ColonnaDescrizioneAssistente.Name = NOME_COLONNA_DESCRIZIONE_ASSISTENTE
         Me.ColonnaDescrizioneAssistente.Visible = True
         Me.ColonnaDescrizioneAssistente.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
         Me.ColonnaDescrizioneAssistente.SortMode = DataGridViewColumnSortMode.Automatic ' non Programmatic (che vuol dire che non si ordina più)
         .Columns.Add(ColonnaDescrizioneAssistente)

         ' dimensiona tutte le colonne ed righe in base al testo
         .AutoResizeColumns()
         .AutoResizeRows()
         ' Undoes the Enabled = False left by an earlier error view.
         .Enabled = True
      End With

   End Sub

   ''' <summary>
   ''' aggiunge la riga alla griglia delle relazioni tra Postazioni
   ''' </summary>
   ''' <remarks></remarks>
   Private Sub AggiungiRigaTabellaAssistiti(ByVal SIDPostazioneAssistito As Guid, ByVal SwContenitore As Boolean, ByVal DescrizioneAssistito As String)
      Dim Icone As New Icone
      Dim DataGridViewImageAndTextCell As DataGridViewImageAndTextCell
      Dim Index As Integer

      ' riferimento al controllo DataGridView
      With GrigliaElencoAssistiti
         ' Rows.Add returns the new row's index, which addresses both the row Tag and the cell
         ' below.
         Index = .Rows.Add
         ' The row Tag wraps the station SID in an OggettoPostazioneAssistenteAssistito; the cell
         ' itself holds only text and image.
         .Rows.Item(Index).Tag = New OggettoPostazioneAssistenteAssistito(SIDPostazioneAssistito)
         ' testo e icona 
         DataGridViewImageAndTextCell = GrigliaElencoAssistiti.Item(.Columns.Item(NOME_COLONNA_DESCRIZIONE_ASSISTITO).Index, Index)
         ' The cell is taken as a DataGridViewImageAndTextCell, whose Testo and Immagine set what
         ' it draws.
         DataGridViewImageAndTextCell.Testo = DescrizioneAssistito
         ' SwContenitore here is the parameter, which hides the field of the same name; container
         ' stations get their own icon.
         If SwContenitore = False Then
            DataGridViewImageAndTextCell.Immagine = Me.Icone_internal.ImageListDinamica.Images.Item(Me.Icone_internal.IMMAGINE_POSTAZIONE)
         Else
            DataGridViewImageAndTextCell.Immagine = Me.Icone_internal.ImageListDinamica.Images.Item(Me.Icone_internal.IMMAGINE_POSTAZIONE_CONTENITORE)
         End If

         ' dimensiona le righe in base al testo
         .AutoResizeRows()
         ' dimensiona tutte le colonne sul testo più lungo nelle celle
         .AutoResizeColumns()
      End With

   End Sub
   ''' <summary>
   ''' aggiunge la riga alla griglia delle relazioni tra Postazioni
   ''' </summary>
   ''' <remarks></remarks>
   Private Sub AggiungiRigaTabellaAssistenti(ByVal SIDPostazioneAssistente As Guid, ByVal SwContenitore As Boolean, ByVal DescrizioneAssistente As String)
      Dim Icone As New Icone
      Dim DataGridViewImageAndTextCell As DataGridViewImageAndTextCell
      Dim Index As Integer

      ' riferimento al controllo DataGridView
      With GrigliaElencoAssistenti
         ' Same steps as the assisted row helper, on the assistants grid; the Tag again wraps the
         ' SID in OggettoPostazioneAssistenteAssistito.
         Index = .Rows.Add
         .Rows.Item(Index).Tag = New OggettoPostazioneAssistenteAssistito(SIDPostazioneAssistente)
         ' testo e icona 
         DataGridViewImageAndTextCell = GrigliaElencoAssistenti.Item(.Columns.Item(NOME_COLONNA_DESCRIZIONE_ASSISTENTE).Index, Index)
         DataGridViewImageAndTextCell.Testo = DescrizioneAssistente
         If SwContenitore = False Then
            DataGridViewImageAndTextCell.Immagine = Me.Icone_internal.ImageListDinamica.Images.Item(Me.Icone_internal.IMMAGINE_POSTAZIONE)
         Else
            DataGridViewImageAndTextCell.Immagine = Me.Icone_internal.ImageListDinamica.Images.Item(Me.Icone_internal.IMMAGINE_POSTAZIONE_CONTENITORE)
         End If

         ' dimensiona le righe in base al testo
         .AutoResizeRows()
         ' dimensiona tutte le colonne sul testo più lungo nelle celle
         .AutoResizeColumns()
      End With

   End Sub
   ''' <summary>
   ''' aggiunge una riga alla tabella delle relazioni tra postazione quando l'accesso è negato
   ''' </summary>
   ''' <remarks></remarks>
   Private Sub AggiungiTestataTabellaAssistitiAccessoNegato(ByVal StringaErrore As String)
      Dim Icone As New Icone
      Dim DataGridViewImageAndTextCell As DataGridViewImageAndTextCell
      Dim Index As Integer

      ' riferimento al controllo DataGridView
      With GrigliaElencoAssistiti
         ' Built on the same column object as the normal header but with Errore as header text;
         ' MinimumWidth is not set here, so the column keeps whatever value it already had.
         .Columns.Clear()
         .Rows.Clear()

         Me.ColonnaDescrizioneAssistito.ValueType = "".GetType
         Me.ColonnaDescrizioneAssistito.DefaultCellStyle.Font = New System.Drawing.Font(.Font, .Font.Style Or System.Drawing.FontStyle.Regular)
         Me.ColonnaDescrizioneAssistito.HeaderText = My.Resources.Errore
         Me.ColonnaDescrizioneAssistito.Name = NOME_COLONNA_DESCRIZIONE_ASSISTITO
         Me.ColonnaDescrizioneAssistito.Visible = True
         Me.ColonnaDescrizioneAssistito.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
         Me.ColonnaDescrizioneAssistito.SortMode = DataGridViewColumnSortMode.Automatic ' non Programmatic (che vuol dire che non si ordina più)
         .Columns.Add(Me.ColonnaDescrizioneAssistito)

         ' testo e icona 
         Index = .Rows.Add
         Dim DataGridRow As DataGridViewRow = .Rows.Item(Index)
         DataGridViewImageAndTextCell = GrigliaElencoAssistiti.Item(.Columns.Item(NOME_COLONNA_DESCRIZIONE_ASSISTITO).Index, Index)
         ' Red text and the forbidden icon mark the single row as an error. The row gets no Tag,
         ' so unlike normal rows it carries no station ID.
         DataGridViewImageAndTextCell.Style.ForeColor = System.Drawing.Color.Red
         DataGridViewImageAndTextCell.Testo = StringaErrore
         DataGridViewImageAndTextCell.Immagine = Me.Icone_internal.ImageListDinamica.Images.Item(Me.Icone_internal.IMMAGINE_POSTAZIONE_VIETATA)

         ' dimensiona tutte le colonne sul testo più lungo nelle celle
         .AutoResizeColumns()
         ' mette la tabella disabilitata perchè l'accesso è negato
         .Enabled = False
      End With

   End Sub
   ''' <summary>
   ''' Twin of the assisted error view for GrigliaElencoAssistenti: it clears the grid, shows
   ''' StringaErrore in red with the forbidden icon, and disables the grid.
   ''' </summary>
   Private Sub AggiungiTestataTabellaAssistentiAccessoNegato(ByVal StringaErrore As String)
      Dim Icone As New Icone
      Dim DataGridViewImageAndTextCell As DataGridViewImageAndTextCell
      Dim Index As Integer

      ' riferimento al controllo DataGridView
      With GrigliaElencoAssistenti
         .Columns.Clear()
         .Rows.Clear()

         Me.ColonnaDescrizioneAssistente.ValueType = "".GetType
         Me.ColonnaDescrizioneAssistente.DefaultCellStyle.Font = New System.Drawing.Font(.Font, .Font.Style Or System.Drawing.FontStyle.Regular)
         Me.ColonnaDescrizioneAssistente.HeaderText = My.Resources.Errore
         Me.ColonnaDescrizioneAssistente.Name = NOME_COLONNA_DESCRIZIONE_ASSISTENTE
         Me.ColonnaDescrizioneAssistente.Visible = True
         Me.ColonnaDescrizioneAssistente.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
         Me.ColonnaDescrizioneAssistente.SortMode = DataGridViewColumnSortMode.Automatic ' non Programmatic (che vuol dire che non si ordina più)
         .Columns.Add(Me.ColonnaDescrizioneAssistente)

         ' testo e icona 
         Index = .Rows.Add
         Dim DataGridRow As DataGridViewRow = .Rows.Item(Index)
         DataGridViewImageAndTextCell = GrigliaElencoAssistenti.Item(.Columns.Item(NOME_COLONNA_DESCRIZIONE_ASSISTENTE).Index, Index)
         DataGridViewImageAndTextCell.Style.ForeColor = System.Drawing.Color.Red
         DataGridViewImageAndTextCell.Testo = StringaErrore
         DataGridViewImageAndTextCell.Immagine = Me.Icone_internal.ImageListDinamica.Images.Item(Me.Icone_internal.IMMAGINE_POSTAZIONE_VIETATA)

         ' dimensiona tutte le colonne sul testo più lungo nelle celle
         .AutoResizeColumns()
         ' mette la tabella disabilitata perchè l'accesso è negato
         .Enabled = False
      End With

   End Sub
#End Region

#Region " --------------- EVENTI COMBO TIPI DI POSTAZIONE, DESCRIZIONE, UTENTE DOMINIO, TELEFONO E TELEFONO2 -------------"
   ''' <summary>
   ''' Each handler in this region follows the same pattern. While FinestraInCaricamento is set,
   ''' changes are ignored, so filling the controls during load does not count as an edit. Otherwise
   ''' the value is stored and ModificaValori is called.
   ''' </summary>
   Private Sub ImageComboTipoPostazione_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ImageComboTipoPostazione.SelectedIndexChanged

      '
      ' Aggiorna il tipo di postazione
      '
      If Not Me.FinestraInCaricamento Then
         ' The selected position is stored directly as Contenitore, so the order of the items in
         ' ImageComboTipoPostazione must match the values Contenitore expects.
         Me.Contenitore = Me.ImageComboTipoPostazione.SelectedIndex
         'chiama la routine di modifica variabili
         Call Me.ModificaValori()
      End If

   End Sub

   Private Sub TextBoxDescrizionePostazione_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxDescrizionePostazione.TextChanged
      If Not Me.FinestraInCaricamento Then
         ' The text is stored trimmed, so spaces typed at either end are not kept; ModificaValori
         ' runs on every keystroke.
         Me.DescrizionePostazione = Trim(Me.TextBoxDescrizionePostazione.Text)
         'chiama la routine di modifica variabili
         Call Me.ModificaValori()
      End If
   End Sub

   Private Sub TextBoxUtenteDominioAssociato_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxUtenteDominioAssociato.TextChanged
      If Not Me.FinestraInCaricamento Then
         ' Same trimming and per-keystroke update for UtenteDominioAssociato.
         Me.UtenteDominioAssociato = Trim(Me.TextBoxUtenteDominioAssociato.Text)
         'chiama la routine di modifica variabili
         Call Me.ModificaValori()
      End If
   End Sub

   ''' <summary>
   ''' The three telephone handlers repeat the pattern for Telefono, Telefono2 and
   ''' TelefonoAbitazione, each bound to its own text box.
   ''' </summary>
   Private Sub TextBoxTelefono_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxTelefono.TextChanged
      If Not Me.FinestraInCaricamento Then
         Me.Telefono = Trim(Me.TextBoxTelefono.Text)
         'chiama la routine di modifica variabili
         Call Me.ModificaValori()
      End If
   End Sub

   Private Sub TextBoxTelefono2_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxTelefono2.TextChanged
      If Not Me.FinestraInCaricamento Then
         ' The trimmed text goes to Telefono2.
         Me.Telefono2 = Trim(Me.TextBoxTelefono2.Text)
         'chiama la routine di modifica variabili
         Call Me.ModificaValori()
      End If
   End Sub

   Private Sub TextBoxTelefonoAbitazione_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxTelefonoAbitazione.TextChanged
      If Not Me.FinestraInCaricamento Then
         ' The trimmed text goes to TelefonoAbitazione.
         Me.TelefonoAbitazione = Trim(Me.TextBoxTelefonoAbitazione.Text)
         'chiama la routine di modifica variabili
         Call Me.ModificaValori()
      End If
   End Sub


#End Region

End Class
