' Refreshes one row of the workstation grid from the database. The row's Tag supplies the
' organization and station identifiers, and one parameterized SELECT on Postazioni reads the full
' record into a local OggettoPostazione302. The reader and the connection are closed before any
' cell is touched. Each grid column is filled only when its entry in TabellaPostazioniInterno has
' SwMostraColonna set. Place, cost-centre and flag columns are resolved to descriptions through
' FunzioniTabelle lookups, each of which receives the chain of parent identifiers. A failed lookup
' paints the cell red with the _VIETATA/_VIETATO icon, and stations whose area is GUID_SISTEMA
' show a bold Carico or Scarico label instead of place names.
Imports System.Data.SqlClient
Imports LanleRix.StoredProcedures
Imports LanleRix.Registry
Imports LanleRix.ModuliStampa
Imports LanleRix.Forms
Imports LanleRix.ImageControls
Imports LanleRix.ModuliComuni

Partial Class FormElencoPostazioniEreditato302
  Inherits LanleRix.FormElencoPostazioniEreditatoGenerico

  ''' <summary>
  ''' NumeroRiga is the index of the grid row to refresh. A negative value skips all reading and
  ''' filling, so only the trailing Application.DoEvents runs, which lets pending window messages
  ''' such as repaints be processed. The read happens only on this call; nothing is cached between
  ''' calls, so every refresh costs one query plus one lookup per visible description column.
  ''' </summary>
  Public Sub LeggiRigaTabellaPostazioni(ByVal NumeroRiga As Integer)
    Dim Conn As SqlConnection
    Dim Cmd As SqlCommand
    Dim Rs As SqlDataReader = Nothing
    Dim Errore As Boolean
    Dim ErroreDataReader As Boolean
    Dim Sql As String
    ' SP is used here only to build the connection string from the server and database names held
    ' by the form. It gets the form's connection timeout through its constructor.
    Dim Genera_eccezione_sp = New SP(ConnectionTimeOut_internal)
    Dim CellaGrigliaDati As DataGridViewCell
    Dim CellaGrigliaDatiImageText As DataGridViewImageAndTextCell
    Dim DescrizioneOggetto As String
    Dim PuntOggettoPostazione As PuntatoreOggettoPostazione
    Dim OggettoPostazione As OggettoPostazione302
    ' n is the running column ordinal for the reader. It must advance in exactly the same order as
    ' the SELECT list, because every Get call reads by position, not by name.
    Dim n As Integer = 0

    If NumeroRiga >= 0 Then
      ' DirectCast throws InvalidCastException if the row's Tag holds anything other than a
      ' PuntatoreOggettoPostazione, so the Tag of every row passed here must carry that type.
      PuntOggettoPostazione = DirectCast(Me.GrigliaDatiVB.Rows(NumeroRiga).Tag, PuntatoreOggettoPostazione)
      ' The two key values are copied first so the query parameters can be bound. If the open, the
      ' query or the read fails, or no row matches, these two keys are the only values taken from
      ' this row when the column code below runs.
      OggettoPostazione.SIDOrganizzazione = PuntOggettoPostazione.SIDOrganizzazione
      OggettoPostazione.SIDPostazione = PuntOggettoPostazione.SIDPostazione

      ' Apro la connessione...
      Conn = New SqlConnection(Genera_eccezione_sp.StringaConnessione(Me.NomeServer_internal, _
                                                                      Me.NomeDataBase_internal))
      ' A failure to open is caught and recorded in Errore, which skips the whole query block. The
      ' column filling further down still runs in that case, with the object's other fields at
      ' their declaration-time values.
      Try
        Conn.Open()
      Catch ex As Exception
        Errore = True
        DescrizioneOggetto = ex.Message
      End Try
      If Not Errore Then
        ' Coltivo dalla query i dati relativi...
        Sql = "Select SIDOrganizzazione, SIDArea, SIDSito, SIDBuilding,"
        Sql &= " SIDPiano, SIDRoom, SIDPostazione, Contenitore, DescrizionePostazione,"
        Sql &= " suser_sname(SIDOperatoreModifica) as LoginOperatoreModifica,"
        Sql &= " DataModifica, suser_sname(SIDUtenteDominioAssociato), Telefono, Telefono2,"
        Sql &= " TelefonoMobile, TelefonoFax, TelefonoAbitazione, TelefonoAbitazione2, EMail, NotePostazione,"
        Sql &= " SIDCentroCosto, SIDCentroSubCosto, SIDCentroSubSubCosto,"
        Sql &= " SIDFlag1Postazione, NoteFlag1Postazione, SIDFlag2Postazione, NoteFlag2Postazione, SIDFlag3Postazione, NoteFlag3Postazione"
        Sql &= " from Postazioni"
        Sql &= " where SIDOrganizzazione = @SIDOrganizzazione"
        Sql &= "   and SIDPostazione = @SIDPostazione"
        Cmd = New SqlCommand(Sql, Conn)
        ' Both keys are bound as parameters, not concatenated into the SQL text. The WHERE clause
        ' matches on the organization and station pair taken from the row's Tag.
        Cmd.Parameters.AddWithValue("@SIDOrganizzazione", OggettoPostazione.SIDOrganizzazione)
        Cmd.Parameters.AddWithValue("@SIDPostazione", OggettoPostazione.SIDPostazione)
        ' If ExecuteReader throws, ErroreDataReader is set and Rs stays Nothing. The Finally below
        ' checks for Nothing before closing it.
        Try
          Rs = Cmd.ExecuteReader()
        Catch ex As Exception
          ErroreDataReader = True
          DescrizioneOggetto = ex.Message
        End Try
        ' This Try has a Finally but no Catch. An exception from any Get call therefore still
        ' closes the reader and the connection, then propagates out of the method, and the grid
        ' cells are not updated.
        Try
        If Not ErroreDataReader Then
          With Rs
            ' With no matching row, no field is read. The object then keeps only the two keys
            ' copied from the Tag.
            If .HasRows Then
              ' The return value of Read is not checked, because HasRows already guarantees at
              ' least one row. Only the first row returned is used.
              .Read()
              n = 0
              ' Ordinal map worked from the SELECT: 0 to 6 are the seven identifiers, 7
              ' Contenitore, 8 description, 9 login, 10 DataModifica, 11 domain user, 12 to 17 the
              ' six telephone fields, 18 EMail, 19 notes, 20 to 22 cost centres, and 23 to 28 the
              ' three flag SID/note pairs. Adding a column in the middle of the SELECT shifts
              ' every later ordinal.
              OggettoPostazione.SIDOrganizzazione = .GetGuid(n)
              n += 1
              OggettoPostazione.SIDArea = .GetGuid(n)
              n += 1
              OggettoPostazione.SIDSito = .GetGuid(n)
              n += 1
              OggettoPostazione.SIDBuilding = .GetGuid(n)
              n += 1
              OggettoPostazione.SIDPiano = .GetGuid(n)
              n += 1
              OggettoPostazione.SIDRoom = .GetGuid(n)
              n += 1
              OggettoPostazione.SIDPostazione = .GetGuid(n)
              n += 1
              ' Contenitore is mapped to TipoPostazione: False gives POSTAZIONE and True gives
              ' POSTAZIONE_CONTENITORE. The Postazione column uses that value to choose its icon.
              OggettoPostazione.SwContenitore = .GetBoolean(n)
              If OggettoPostazione.SwContenitore = False Then
                OggettoPostazione.TipoPostazione = TipoPostazioneLegacy.POSTAZIONE
              Else
                OggettoPostazione.TipoPostazione = TipoPostazioneLegacy.POSTAZIONE_CONTENITORE
              End If
              n += 1
              ' Trim strips leading and trailing spaces, so the grid shows the bare text and the
              ' note comparisons further down use it too.
              OggettoPostazione.DescrizionePostazione = Trim(.GetString(n))
              n += 1
              ' suser_sname yields NULL when the stored SID cannot be resolved to a login, and
              ' GetString throws on a NULL value. The Catch replaces that case with the literal
              ' placeholder "---\---", which is what the login column then displays.
              Try
                OggettoPostazione.LoginOperatoreModifica = Trim(.GetString(n))
              Catch ex As Exception
                OggettoPostazione.LoginOperatoreModifica = "---\---"
              End Try
              n += 1
              OggettoPostazione.DataModifica = .GetDateTime(n)
              n += 1
              ' Same NULL guard as the login above, but the fallback here is an empty string, so
              ' the domain-user cell shows nothing.
              Try
                OggettoPostazione.UtenteDominioAssociato = Trim(.GetString(n))
              Catch ex As Exception
                OggettoPostazione.UtenteDominioAssociato = ""
              End Try
              n += 1
              ' Unlike the two suser_sname columns, the reads from here on have no local Try. A
              ' NULL in any of these fields raises out of the method after the Finally has closed
              ' the reader and the connection.
              OggettoPostazione.Telefono = Trim(.GetString(n))
              n += 1
              OggettoPostazione.Telefono2 = Trim(.GetString(n))
              n += 1
              OggettoPostazione.TelefonoMobile = Trim(.GetString(n))
              n += 1
              OggettoPostazione.TelefonoFax = Trim(.GetString(n))
              n += 1
              OggettoPostazione.TelefonoAbitazione = Trim(.GetString(n))
              n += 1
              OggettoPostazione.TelefonoAbitazione2 = Trim(.GetString(n))
              n += 1
              OggettoPostazione.EMail = Trim(.GetString(n))
              n += 1
              OggettoPostazione.NotePostazione = Trim(.GetString(n))
              n += 1
              ' The three cost-centre identifiers form a chain. Each cost-centre lookup below
              ' passes every level above it as well.
              OggettoPostazione.SIDCentroCosto = .GetGuid(n)
              n += 1
              OggettoPostazione.SIDCentroSubCosto = .GetGuid(n)
              n += 1
              OggettoPostazione.SIDCentroSubSubCosto = .GetGuid(n)
              n += 1
              ' Each flag identifier is paired with its own note column, read at the next ordinal:
              ' 23 with 24, 25 with 26, and 27 with 28.
              OggettoPostazione.SIDFlag1Postazione = .GetGuid(n)
              n += 1
              OggettoPostazione.NoteFlag1Postazione = Trim(.GetString(n))
              n += 1
              OggettoPostazione.SIDFlag2Postazione = .GetGuid(n)
              n += 1
              OggettoPostazione.NoteFlag2Postazione = Trim(.GetString(n))
              n += 1
              OggettoPostazione.SIDFlag3Postazione = .GetGuid(n)
              n += 1
              OggettoPostazione.NoteFlag3Postazione = Trim(.GetString(n))
            End If
            ' Closing here releases the reader on the normal path. The Finally still closes it and
            ' the connection on every path that reaches it, including a throw from a Get call.
            .Close()
          End With
        End If
        Finally
        If Rs IsNot Nothing Then Rs.Close()
        ' The connection is released before the per-column description lookups below run. This
        ' Close is reached only when Open succeeded, because the whole Try is inside the Not
        ' Errore branch.
        Conn.Close()
        End Try
      End If

      '
      '   COLONNA ORGANIZZAZIONE
      '
      ' Organizzazione...
      If Me.TabellaPostazioniInterno(IndiceColonnaTabellaPostazioni.DESCRIZIONE_ORGANIZZAZIONE).SwMostraColonna Then
        ' DescrizioneOggetto is reset before each lookup. If a lookup does not write it, the cell
        ' shows an empty text rather than the description left by the previous column.
        DescrizioneOggetto = ""
        ' The cell is found at the column whose name is the upper-cased NomeColonna and at row
        ' NumeroRiga. DirectCast requires that this column's cells be
        ' DataGridViewImageAndTextCell.
        CellaGrigliaDatiImageText = DirectCast(Me.GrigliaDatiVB(Me.GrigliaDatiVB.Columns(UCase(Me.TabellaPostazioniInterno(IndiceColonnaTabellaPostazioni.DESCRIZIONE_ORGANIZZAZIONE).NomeColonna)).Index, NumeroRiga), DataGridViewImageAndTextCell)
        ' A True result gives black text and the normal icon, and False gives red text and the
        ' _VIETATA icon. In both cases Testo receives whatever the lookup left in
        ' DescrizioneOggetto.
        If FunzioniTabelle.LeggiDescrizioneOrganizzazione(Me.NomeServer_internal, Me.NomeDataBase_internal, ConnectionTimeOut_internal, DescrizioneOggetto, OggettoPostazione.SIDOrganizzazione) Then
          CellaGrigliaDatiImageText.Style.ForeColor = Color.Black
          CellaGrigliaDatiImageText.Immagine = Me.Icone_internal.ImageListDinamica.Images(Me.Icone_internal.IMMAGINE_ORGANIZZAZIONE)
        Else
          CellaGrigliaDatiImageText.Style.ForeColor = Color.Red
          CellaGrigliaDatiImageText.Immagine = Me.Icone_internal.ImageListDinamica.Images(Me.Icone_internal.IMMAGINE_ORGANIZZAZIONE_VIETATA)
        End If
        CellaGrigliaDatiImageText.Testo = DescrizioneOggetto
        ' FontStyle.Regular is 0, so the Or keeps the grid's own style unchanged. Rebuilding the
        ' font still matters: it clears a bold font that a Carico/Scarico fill may have left on
        ' this same cell earlier.
        CellaGrigliaDatiImageText.Style.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular)
      End If

      '
      '   COLONNA AREA
      '
      ' Area...
      If Me.TabellaPostazioniInterno(IndiceColonnaTabellaPostazioni.DESCRIZIONE_AREA).SwMostraColonna Then
        DescrizioneOggetto = ""
        CellaGrigliaDatiImageText = DirectCast(Me.GrigliaDatiVB(Me.GrigliaDatiVB.Columns(UCase(Me.TabellaPostazioniInterno(IndiceColonnaTabellaPostazioni.DESCRIZIONE_AREA).NomeColonna)).Index, NumeroRiga), DataGridViewImageAndTextCell)
        ' The Area, Sito, Building, Piano, Room and Postazione columns all branch on SIDArea, not
        ' on their own identifier. A station in the GUID_SISTEMA area therefore never triggers any
        ' of their description lookups.
        If OggettoPostazione.SIDArea <> ModuloInizio.GUID_SISTEMA Then
          ' The area lookup takes the organization and the area. Each deeper place lookup below
          ' adds one more parent identifier.
          If FunzioniTabelle.LeggiDescrizioneArea(Me.NomeServer_internal, Me.NomeDataBase_internal, ConnectionTimeOut_internal, DescrizioneOggetto, OggettoPostazione.SIDOrganizzazione, OggettoPostazione.SIDArea) Then
            CellaGrigliaDatiImageText.Style.ForeColor = Color.Black
            CellaGrigliaDatiImageText.Immagine = Me.Icone_internal.ImageListDinamica.Images(Me.Icone_internal.IMMAGINE_AREA)
          Else
            CellaGrigliaDatiImageText.Style.ForeColor = Color.Red
            CellaGrigliaDatiImageText.Immagine = Me.Icone_internal.ImageListDinamica.Images(Me.Icone_internal.IMMAGINE_AREA_VIETATA)
          End If
          CellaGrigliaDatiImageText.Testo = DescrizioneOggetto
          CellaGrigliaDatiImageText.Style.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        Else
          ' In the GUID_SISTEMA area, only the station identifier is checked. A match with
          ' GUID_POSTAZIONE_CARICO gives the Carico label and icon in green, and any other station
          ' gets Scarico in red, both in bold.
          If OggettoPostazione.SIDPostazione = ModuloInizio.GUID_POSTAZIONE_CARICO Then
            CellaGrigliaDatiImageText.Immagine = Me.Icone_internal.ImageListDinamica.Images(Me.Icone_internal.IMMAGINE_CARICO)
            CellaGrigliaDatiImageText.Testo = My.Resources.Carico
            ' FontStyle.Bold is 1, so the Or adds bold on top of the grid's style. For example, an
            ' Italic grid font (2) becomes 3, bold italic.
            CellaGrigliaDatiImageText.Style.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Bold)
            CellaGrigliaDatiImageText.Style.ForeColor = Color.Green
          Else
            CellaGrigliaDatiImageText.Immagine = Me.Icone_internal.ImageListDinamica.Images(Me.Icone_internal.IMMAGINE_SCARICO)
            CellaGrigliaDatiImageText.Testo = My.Resources.Scarico
            CellaGrigliaDatiImageText.Style.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Bold)
            CellaGrigliaDatiImageText.Style.ForeColor = Color.Red
          End If
        End If
      End If

      '
      '   COLONNA SITO
      '
      ' Sito...
      If Me.TabellaPostazioniInterno(IndiceColonnaTabellaPostazioni.DESCRIZIONE_SITO).SwMostraColonna Then
        DescrizioneOggetto = ""
        CellaGrigliaDatiImageText = DirectCast(Me.GrigliaDatiVB(Me.GrigliaDatiVB.Columns(UCase(Me.TabellaPostazioniInterno(IndiceColonnaTabellaPostazioni.DESCRIZIONE_SITO).NomeColonna)).Index, NumeroRiga), DataGridViewImageAndTextCell)
        If OggettoPostazione.SIDArea <> ModuloInizio.GUID_SISTEMA Then
          ' The site lookup receives organization, area and site, so a site is resolved only
          ' within its parent area.
          If FunzioniTabelle.LeggiDescrizioneSito(Me.NomeServer_internal, Me.NomeDataBase_internal, ConnectionTimeOut_internal, DescrizioneOggetto, OggettoPostazione.SIDOrganizzazione, OggettoPostazione.SIDArea, OggettoPostazione.SIDSito) Then
            CellaGrigliaDatiImageText.Style.ForeColor = Color.Black
            CellaGrigliaDatiImageText.Immagine = Me.Icone_internal.ImageListDinamica.Images(Me.Icone_internal.IMMAGINE_SITO)
          Else
            CellaGrigliaDatiImageText.Style.ForeColor = Color.Red
            CellaGrigliaDatiImageText.Immagine = Me.Icone_internal.ImageListDinamica.Images(Me.Icone_internal.IMMAGINE_SITO_VIETATO)
          End If
          CellaGrigliaDatiImageText.Testo = DescrizioneOggetto
          CellaGrigliaDatiImageText.Style.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        Else
          If OggettoPostazione.SIDPostazione = ModuloInizio.GUID_POSTAZIONE_CARICO Then
            CellaGrigliaDatiImageText.Immagine = Me.Icone_internal.ImageListDinamica.Images(Me.Icone_internal.IMMAGINE_CARICO)
            CellaGrigliaDatiImageText.Testo = My.Resources.Carico
            CellaGrigliaDatiImageText.Style.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Bold)
            CellaGrigliaDatiImageText.Style.ForeColor = Color.Green
          Else
            CellaGrigliaDatiImageText.Immagine = Me.Icone_internal.ImageListDinamica.Images(Me.Icone_internal.IMMAGINE_SCARICO)
            CellaGrigliaDatiImageText.Testo = My.Resources.Scarico
            CellaGrigliaDatiImageText.Style.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Bold)
            CellaGrigliaDatiImageText.Style.ForeColor = Color.Red
          End If
        End If
      End If

      '
      '   COLONNA BUILDING
      '
      ' Building...
      If Me.TabellaPostazioniInterno(IndiceColonnaTabellaPostazioni.DESCRIZIONE_BUILDING).SwMostraColonna Then
        DescrizioneOggetto = ""
        CellaGrigliaDatiImageText = DirectCast(Me.GrigliaDatiVB(Me.GrigliaDatiVB.Columns(UCase(Me.TabellaPostazioniInterno(IndiceColonnaTabellaPostazioni.DESCRIZIONE_BUILDING).NomeColonna)).Index, NumeroRiga), DataGridViewImageAndTextCell)
        If OggettoPostazione.SIDArea <> ModuloInizio.GUID_SISTEMA Then
          ' The building lookup receives four identifiers: organization, area, site and building.
          If FunzioniTabelle.LeggiDescrizioneBuilding(Me.NomeServer_internal, Me.NomeDataBase_internal, ConnectionTimeOut_internal, DescrizioneOggetto, OggettoPostazione.SIDOrganizzazione, OggettoPostazione.SIDArea, OggettoPostazione.SIDSito, OggettoPostazione.SIDBuilding) Then
            CellaGrigliaDatiImageText.Style.ForeColor = Color.Black
            CellaGrigliaDatiImageText.Immagine = Me.Icone_internal.ImageListDinamica.Images(Me.Icone_internal.IMMAGINE_BUILDING)
          Else
            CellaGrigliaDatiImageText.Style.ForeColor = Color.Red
            CellaGrigliaDatiImageText.Immagine = Me.Icone_internal.ImageListDinamica.Images(Me.Icone_internal.IMMAGINE_BUILDING_VIETATO)
          End If
          CellaGrigliaDatiImageText.Testo = DescrizioneOggetto
          CellaGrigliaDatiImageText.Style.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        Else
          If OggettoPostazione.SIDPostazione = ModuloInizio.GUID_POSTAZIONE_CARICO Then
            CellaGrigliaDatiImageText.Immagine = Me.Icone_internal.ImageListDinamica.Images(Me.Icone_internal.IMMAGINE_CARICO)
            CellaGrigliaDatiImageText.Testo = My.Resources.Carico
            CellaGrigliaDatiImageText.Style.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Bold)
            CellaGrigliaDatiImageText.Style.ForeColor = Color.Green
          Else
            CellaGrigliaDatiImageText.Immagine = Me.Icone_internal.ImageListDinamica.Images(Me.Icone_internal.IMMAGINE_SCARICO)
            CellaGrigliaDatiImageText.Testo = My.Resources.Scarico
            CellaGrigliaDatiImageText.Style.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Bold)
            CellaGrigliaDatiImageText.Style.ForeColor = Color.Red
          End If
        End If
      End If

      '
      '   COLONNA PIANO
      '
      ' Piano...
      If Me.TabellaPostazioniInterno(IndiceColonnaTabellaPostazioni.DESCRIZIONE_PIANO).SwMostraColonna Then
        DescrizioneOggetto = ""
        CellaGrigliaDatiImageText = DirectCast(Me.GrigliaDatiVB(Me.GrigliaDatiVB.Columns(UCase(Me.TabellaPostazioniInterno(IndiceColonnaTabellaPostazioni.DESCRIZIONE_PIANO).NomeColonna)).Index, NumeroRiga), DataGridViewImageAndTextCell)
        If OggettoPostazione.SIDArea <> ModuloInizio.GUID_SISTEMA Then
          ' The floor lookup receives five identifiers, from the organization down to SIDPiano.
          If FunzioniTabelle.LeggiDescrizionePiano(Me.NomeServer_internal, Me.NomeDataBase_internal, ConnectionTimeOut_internal, DescrizioneOggetto, OggettoPostazione.SIDOrganizzazione, OggettoPostazione.SIDArea, OggettoPostazione.SIDSito, OggettoPostazione.SIDBuilding, OggettoPostazione.SIDPiano) Then
            CellaGrigliaDatiImageText.Style.ForeColor = Color.Black
            CellaGrigliaDatiImageText.Immagine = Me.Icone_internal.ImageListDinamica.Images(Me.Icone_internal.IMMAGINE_PIANO)
          Else
            CellaGrigliaDatiImageText.Style.ForeColor = Color.Red
            CellaGrigliaDatiImageText.Immagine = Me.Icone_internal.ImageListDinamica.Images(Me.Icone_internal.IMMAGINE_PIANO_VIETATO)
          End If
          CellaGrigliaDatiImageText.Testo = DescrizioneOggetto
          CellaGrigliaDatiImageText.Style.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        Else
          If OggettoPostazione.SIDPostazione = ModuloInizio.GUID_POSTAZIONE_CARICO Then
            CellaGrigliaDatiImageText.Immagine = Me.Icone_internal.ImageListDinamica.Images(Me.Icone_internal.IMMAGINE_CARICO)
            CellaGrigliaDatiImageText.Testo = My.Resources.Carico
            CellaGrigliaDatiImageText.Style.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Bold)
            CellaGrigliaDatiImageText.Style.ForeColor = Color.Green
          Else
            CellaGrigliaDatiImageText.Immagine = Me.Icone_internal.ImageListDinamica.Images(Me.Icone_internal.IMMAGINE_SCARICO)
            CellaGrigliaDatiImageText.Testo = My.Resources.Scarico
            CellaGrigliaDatiImageText.Style.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Bold)
            CellaGrigliaDatiImageText.Style.ForeColor = Color.Red
          End If
        End If
      End If

      '
      '   COLONNA ROOM
      '
      ' Room...
      If Me.TabellaPostazioniInterno(IndiceColonnaTabellaPostazioni.DESCRIZIONE_ROOM).SwMostraColonna Then
        DescrizioneOggetto = ""
        CellaGrigliaDatiImageText = DirectCast(Me.GrigliaDatiVB(Me.GrigliaDatiVB.Columns(UCase(Me.TabellaPostazioniInterno(IndiceColonnaTabellaPostazioni.DESCRIZIONE_ROOM).NomeColonna)).Index, NumeroRiga), DataGridViewImageAndTextCell)
        If OggettoPostazione.SIDArea <> ModuloInizio.GUID_SISTEMA Then
          ' The room lookup receives six identifiers, the full chain down to SIDRoom. This is the
          ' deepest place lookup in the method.
          If FunzioniTabelle.LeggiDescrizioneRoom(Me.NomeServer_internal, Me.NomeDataBase_internal, ConnectionTimeOut_internal, DescrizioneOggetto, OggettoPostazione.SIDOrganizzazione, OggettoPostazione.SIDArea, OggettoPostazione.SIDSito, OggettoPostazione.SIDBuilding, OggettoPostazione.SIDPiano, OggettoPostazione.SIDRoom) Then
            CellaGrigliaDatiImageText.Style.ForeColor = Color.Black
            CellaGrigliaDatiImageText.Immagine = Me.Icone_internal.ImageListDinamica.Images(Me.Icone_internal.IMMAGINE_ROOM)
          Else
            CellaGrigliaDatiImageText.Style.ForeColor = Color.Red
            CellaGrigliaDatiImageText.Immagine = Me.Icone_internal.ImageListDinamica.Images(Me.Icone_internal.IMMAGINE_ROOM_VIETATA)
          End If
          CellaGrigliaDatiImageText.Testo = DescrizioneOggetto
          CellaGrigliaDatiImageText.Style.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        Else
          If OggettoPostazione.SIDPostazione = ModuloInizio.GUID_POSTAZIONE_CARICO Then
            CellaGrigliaDatiImageText.Immagine = Me.Icone_internal.ImageListDinamica.Images(Me.Icone_internal.IMMAGINE_CARICO)
            CellaGrigliaDatiImageText.Testo = My.Resources.Carico
            CellaGrigliaDatiImageText.Style.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Bold)
            CellaGrigliaDatiImageText.Style.ForeColor = Color.Green
          Else
            CellaGrigliaDatiImageText.Immagine = Me.Icone_internal.ImageListDinamica.Images(Me.Icone_internal.IMMAGINE_SCARICO)
            CellaGrigliaDatiImageText.Testo = My.Resources.Scarico
            CellaGrigliaDatiImageText.Style.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Bold)
            CellaGrigliaDatiImageText.Style.ForeColor = Color.Red
          End If
        End If
      End If

      '
      '   COLONNA POSTAZIONE
      '
      ' Postazione...
      If Me.TabellaPostazioniInterno(IndiceColonnaTabellaPostazioni.DESCRIZIONE_POSTAZIONE).SwMostraColonna Then
        DescrizioneOggetto = ""
        CellaGrigliaDatiImageText = DirectCast(Me.GrigliaDatiVB(Me.GrigliaDatiVB.Columns(UCase(Me.TabellaPostazioniInterno(IndiceColonnaTabellaPostazioni.DESCRIZIONE_POSTAZIONE).NomeColonna)).Index, NumeroRiga), DataGridViewImageAndTextCell)
        If OggettoPostazione.SIDArea <> ModuloInizio.GUID_SISTEMA Then
          ' The Postazione column makes no lookup and shows the description read by the query,
          ' always in black. Only the icon varies with TipoPostazione, which the read always sets
          ' to one of these two cases.
          Select Case OggettoPostazione.TipoPostazione
            Case TipoPostazioneLegacy.POSTAZIONE
              CellaGrigliaDatiImageText.Immagine = Me.Icone_internal.ImageListDinamica.Images(Me.Icone_internal.IMMAGINE_POSTAZIONE)
            Case TipoPostazioneLegacy.POSTAZIONE_CONTENITORE
              CellaGrigliaDatiImageText.Immagine = Me.Icone_internal.ImageListDinamica.Images(Me.Icone_internal.IMMAGINE_POSTAZIONE_CONTENITORE)
          End Select
          CellaGrigliaDatiImageText.Testo = OggettoPostazione.DescrizionePostazione
          CellaGrigliaDatiImageText.Style.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular)
          CellaGrigliaDatiImageText.Style.ForeColor = Color.Black
        Else
          If OggettoPostazione.SIDPostazione = ModuloInizio.GUID_POSTAZIONE_CARICO Then
            CellaGrigliaDatiImageText.Immagine = Me.Icone_internal.ImageListDinamica.Images(Me.Icone_internal.IMMAGINE_CARICO)
            CellaGrigliaDatiImageText.Testo = My.Resources.Carico
            CellaGrigliaDatiImageText.Style.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Bold)
            CellaGrigliaDatiImageText.Style.ForeColor = Color.Green
          Else
            CellaGrigliaDatiImageText.Immagine = Me.Icone_internal.ImageListDinamica.Images(Me.Icone_internal.IMMAGINE_SCARICO)
            CellaGrigliaDatiImageText.Testo = My.Resources.Scarico
            CellaGrigliaDatiImageText.Style.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Bold)
            CellaGrigliaDatiImageText.Style.ForeColor = Color.Red
          End If
        End If
      End If

      '
      '   COLONNA OPERATORE MODIFICA
      '
      ' Login operatore modifica...
      If Me.TabellaPostazioniInterno(IndiceColonnaTabellaPostazioni.LOGIN_OPERATORE_MODIFICA).SwMostraColonna Then
        ' Plain cells receive their value directly from the fields read above. No colour or font
        ' is applied to them.
        CellaGrigliaDati = Me.GrigliaDatiVB(Me.GrigliaDatiVB.Columns(UCase(Me.TabellaPostazioniInterno(IndiceColonnaTabellaPostazioni.LOGIN_OPERATORE_MODIFICA).NomeColonna)).Index, NumeroRiga)
        ' This cell shows the "---\---" placeholder when the operator SID could not be resolved to
        ' a login.
        CellaGrigliaDati.Value = OggettoPostazione.LoginOperatoreModifica
      End If

      '
      '   COLONNA DATA MODIFICA
      '
      ' Data modifica...
      If Me.TabellaPostazioniInterno(IndiceColonnaTabellaPostazioni.DATA_MODIFICA).SwMostraColonna Then
        ' When DataModifica equals ModuloInizio.DATA_DUMMY, the cell is not written and keeps
        ' whatever value it already had.
        If OggettoPostazione.DataModifica <> ModuloInizio.DATA_DUMMY Then
          CellaGrigliaDati = Me.GrigliaDatiVB(Me.GrigliaDatiVB.Columns(UCase(Me.TabellaPostazioniInterno(IndiceColonnaTabellaPostazioni.DATA_MODIFICA).NomeColonna)).Index, NumeroRiga)
          CellaGrigliaDati.Value = OggettoPostazione.DataModifica
        End If
      End If

      '
      '   COLONNA TELEFONO
      '
      ' Telefono...
      If Me.TabellaPostazioniInterno(IndiceColonnaTabellaPostazioni.TELEFONO).SwMostraColonna Then
        CellaGrigliaDati = Me.GrigliaDatiVB(Me.GrigliaDatiVB.Columns(UCase(Me.TabellaPostazioniInterno(IndiceColonnaTabellaPostazioni.TELEFONO).NomeColonna)).Index, NumeroRiga)
        CellaGrigliaDati.Value = OggettoPostazione.Telefono
      End If

      '
      '   COLONNA EMAIL
      '
      ' E-mail...
      If Me.TabellaPostazioniInterno(IndiceColonnaTabellaPostazioni.EMAIL).SwMostraColonna Then
        ' This column is looked up by NomeColonna as stored in the table, without the UCase
        ' applied to the other columns.
        CellaGrigliaDati = Me.GrigliaDatiVB(Me.GrigliaDatiVB.Columns(Me.TabellaPostazioniInterno(IndiceColonnaTabellaPostazioni.EMAIL).NomeColonna).Index, NumeroRiga)
        CellaGrigliaDati.Value = OggettoPostazione.EMail
      End If

      '
      '   COLONNA UTENTE DOMINIO
      '
      ' Utente dominio...
      If Me.TabellaPostazioniInterno(IndiceColonnaTabellaPostazioni.UTENTE_DOMINIO).SwMostraColonna Then
        CellaGrigliaDati = Me.GrigliaDatiVB(Me.GrigliaDatiVB.Columns(UCase(Me.TabellaPostazioniInterno(IndiceColonnaTabellaPostazioni.UTENTE_DOMINIO).NomeColonna)).Index, NumeroRiga)
        CellaGrigliaDati.Value = OggettoPostazione.UtenteDominioAssociato
      End If

      '
      '   COLONNA NOTE POSTAZIONE
      '
      ' Note postazione
      If Me.TabellaPostazioniInterno(IndiceColonnaTabellaPostazioni.NOTE_POSTAZIONE).SwMostraColonna Then
        CellaGrigliaDati = Me.GrigliaDatiVB(Me.GrigliaDatiVB.Columns(UCase(Me.TabellaPostazioniInterno(IndiceColonnaTabellaPostazioni.NOTE_POSTAZIONE).NomeColonna)).Index, NumeroRiga)
        ' The cell shows the normalized form of the notes. When that form differs from the raw
        ' text, the tooltip carries the full original text. Otherwise the tooltip is cleared, so
        ' one set by an earlier fill of the same cell does not linger.
        CellaGrigliaDati.Value = NormalizzaCampoFreeText(OggettoPostazione.NotePostazione)
        ' Value is an Object, so this compares the stored normalized value with the raw string at
        ' run time.
        If CellaGrigliaDati.Value <> OggettoPostazione.NotePostazione Then
          CellaGrigliaDati.ToolTipText = OggettoPostazione.NotePostazione
        Else
          CellaGrigliaDati.ToolTipText = ""
        End If
      End If

      '
      '   COLONNA TELEFONO 2
      '
      ' Telefono2...
      If Me.TabellaPostazioniInterno(IndiceColonnaTabellaPostazioni.TELEFONO_2).SwMostraColonna Then
        CellaGrigliaDati = Me.GrigliaDatiVB(Me.GrigliaDatiVB.Columns(UCase(Me.TabellaPostazioniInterno(IndiceColonnaTabellaPostazioni.TELEFONO_2).NomeColonna)).Index, NumeroRiga)
        CellaGrigliaDati.Value = OggettoPostazione.Telefono2
      End If

      '
      '   COLONNA TELEFONO ABITAZIONE
      '
      ' Telefono Abitazione...
      If Me.TabellaPostazioniInterno(IndiceColonnaTabellaPostazioni.TELEFONO_ABITAZIONE).SwMostraColonna Then
        CellaGrigliaDati = Me.GrigliaDatiVB(Me.GrigliaDatiVB.Columns(UCase(Me.TabellaPostazioniInterno(IndiceColonnaTabellaPostazioni.TELEFONO_ABITAZIONE).NomeColonna)).Index, NumeroRiga)
        CellaGrigliaDati.Value = OggettoPostazione.TelefonoAbitazione
      End If

      '
      '   COLONNA TELEFONO ABITAZIONE 2
      '
      ' Telefono Abitazione 2...
      If Me.TabellaPostazioniInterno(IndiceColonnaTabellaPostazioni.TELEFONO_ABITAZIONE_2).SwMostraColonna Then
        CellaGrigliaDati = Me.GrigliaDatiVB(Me.GrigliaDatiVB.Columns(UCase(Me.TabellaPostazioniInterno(IndiceColonnaTabellaPostazioni.TELEFONO_ABITAZIONE_2).NomeColonna)).Index, NumeroRiga)
        CellaGrigliaDati.Value = OggettoPostazione.TelefonoAbitazione2
      End If

      '
      '   COLONNA TELEFONO MOBILE
      '
      ' Telefono Mobile...
      If Me.TabellaPostazioniInterno(IndiceColonnaTabellaPostazioni.TELEFONO_MOBILE).SwMostraColonna Then
        CellaGrigliaDati = Me.GrigliaDatiVB(Me.GrigliaDatiVB.Columns(UCase(Me.TabellaPostazioniInterno(IndiceColonnaTabellaPostazioni.TELEFONO_MOBILE).NomeColonna)).Index, NumeroRiga)
        CellaGrigliaDati.Value = OggettoPostazione.TelefonoMobile
      End If

      '
      '   COLONNA TELEFONO FAX
      '
      ' Telefono FAX...
      If Me.TabellaPostazioniInterno(IndiceColonnaTabellaPostazioni.TELEFONO_FAX).SwMostraColonna Then
        CellaGrigliaDati = Me.GrigliaDatiVB(Me.GrigliaDatiVB.Columns(UCase(Me.TabellaPostazioniInterno(IndiceColonnaTabellaPostazioni.TELEFONO_FAX).NomeColonna)).Index, NumeroRiga)
        CellaGrigliaDati.Value = OggettoPostazione.TelefonoFax
      End If

      '
      '   COLONNA CENTRO COSTO
      '
      ' Centro Costo...
      If Me.TabellaPostazioniInterno(IndiceColonnaTabellaPostazioni.DESCRIZIONE_CENTRO_COSTO).SwMostraColonna Then
        DescrizioneOggetto = ""
        CellaGrigliaDatiImageText = DirectCast(Me.GrigliaDatiVB(Me.GrigliaDatiVB.Columns(UCase(Me.TabellaPostazioniInterno(IndiceColonnaTabellaPostazioni.DESCRIZIONE_CENTRO_COSTO).NomeColonna)).Index, NumeroRiga), DataGridViewImageAndTextCell)
        ' Unlike the place columns, the cost-centre lookups are not gated on GUID_SISTEMA. They
        ' run whenever the column is visible.
        If FunzioniTabelle.LeggiDescrizioneCentroCosto(Me.NomeServer_internal, Me.NomeDataBase_internal, ConnectionTimeOut_internal, DescrizioneOggetto, OggettoPostazione.SIDOrganizzazione, OggettoPostazione.SIDCentroCosto) Then
          CellaGrigliaDatiImageText.Style.ForeColor = Color.Black
          CellaGrigliaDatiImageText.Immagine = Me.Icone_internal.ImageListDinamica.Images(Me.Icone_internal.IMMAGINE_CENTROCOSTO)
        Else
          CellaGrigliaDatiImageText.Style.ForeColor = Color.Red
          CellaGrigliaDatiImageText.Immagine = Me.Icone_internal.ImageListDinamica.Images(Me.Icone_internal.IMMAGINE_CENTROCOSTO_VIETATO)
        End If
        CellaGrigliaDatiImageText.Testo = DescrizioneOggetto
        CellaGrigliaDatiImageText.Style.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular)
      End If

      '
      '   COLONNA CENTRO SUB COSTO
      '
      ' Centro Sub Costo...
      If Me.TabellaPostazioniInterno(IndiceColonnaTabellaPostazioni.DESCRIZIONE_CENTRO_SUB_COSTO).SwMostraColonna Then
        DescrizioneOggetto = ""
        CellaGrigliaDatiImageText = DirectCast(Me.GrigliaDatiVB(Me.GrigliaDatiVB.Columns(UCase(Me.TabellaPostazioniInterno(IndiceColonnaTabellaPostazioni.DESCRIZIONE_CENTRO_SUB_COSTO).NomeColonna)).Index, NumeroRiga), DataGridViewImageAndTextCell)
        ' The sub-centre lookup receives the organization, the parent cost centre and its own
        ' identifier.
        If FunzioniTabelle.LeggiDescrizioneCentroSubCosto(Me.NomeServer_internal, Me.NomeDataBase_internal, ConnectionTimeOut_internal, DescrizioneOggetto, OggettoPostazione.SIDOrganizzazione, OggettoPostazione.SIDCentroCosto, OggettoPostazione.SIDCentroSubCosto) Then
          CellaGrigliaDatiImageText.Style.ForeColor = Color.Black
          CellaGrigliaDatiImageText.Immagine = Me.Icone_internal.ImageListDinamica.Images(Me.Icone_internal.IMMAGINE_CENTROSUBCOSTO)
        Else
          CellaGrigliaDatiImageText.Style.ForeColor = Color.Red
          CellaGrigliaDatiImageText.Immagine = Me.Icone_internal.ImageListDinamica.Images(Me.Icone_internal.IMMAGINE_CENTROSUBCOSTO_VIETATO)
        End If
        CellaGrigliaDatiImageText.Testo = DescrizioneOggetto
        CellaGrigliaDatiImageText.Style.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular)
      End If

      '
      '   COLONNA CENTRO SUB SUB COSTO
      '
      ' Centro Sub Sub Costo...
      If Me.TabellaPostazioniInterno(IndiceColonnaTabellaPostazioni.DESCRIZIONE_CENTRO_SUB_SUB_COSTO).SwMostraColonna Then
        DescrizioneOggetto = ""
        CellaGrigliaDatiImageText = DirectCast(Me.GrigliaDatiVB(Me.GrigliaDatiVB.Columns(UCase(Me.TabellaPostazioniInterno(IndiceColonnaTabellaPostazioni.DESCRIZIONE_CENTRO_SUB_SUB_COSTO).NomeColonna)).Index, NumeroRiga), DataGridViewImageAndTextCell)
        ' The sub-sub-centre lookup receives the full chain of three cost-centre identifiers plus
        ' the organization.
        If FunzioniTabelle.LeggiDescrizioneCentroSubSubCosto(Me.NomeServer_internal, Me.NomeDataBase_internal, ConnectionTimeOut_internal, DescrizioneOggetto, OggettoPostazione.SIDOrganizzazione, OggettoPostazione.SIDCentroCosto, OggettoPostazione.SIDCentroSubCosto, OggettoPostazione.SIDCentroSubSubCosto) Then
          CellaGrigliaDatiImageText.Style.ForeColor = Color.Black
          CellaGrigliaDatiImageText.Immagine = Me.Icone_internal.ImageListDinamica.Images(Me.Icone_internal.IMMAGINE_CENTROSUBSUBCOSTO)
        Else
          CellaGrigliaDatiImageText.Style.ForeColor = Color.Red
          CellaGrigliaDatiImageText.Immagine = Me.Icone_internal.ImageListDinamica.Images(Me.Icone_internal.IMMAGINE_CENTROSUBSUBCOSTO_VIETATO)
        End If
        CellaGrigliaDatiImageText.Testo = DescrizioneOggetto
        CellaGrigliaDatiImageText.Style.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular)
      End If

      '
      ' FLAG 1
      '
      If Me.TabellaPostazioniInterno(IndiceColonnaTabellaPostazioni.DESCRIZIONE_FLAG1_POSTAZIONE).SwMostraColonna Then
        DescrizioneOggetto = ""
        CellaGrigliaDatiImageText = DirectCast(Me.GrigliaDatiVB(Me.GrigliaDatiVB.Columns(UCase(Me.TabellaPostazioniInterno(IndiceColonnaTabellaPostazioni.DESCRIZIONE_FLAG1_POSTAZIONE).NomeColonna)).Index, NumeroRiga), DataGridViewImageAndTextCell)
        ' All three flag columns share the same icon pair, IMMAGINE_FLAG_POSTAZIONE and its
        ' _VIETATO variant. Each flag lookup receives only the organization and that flag's own
        ' identifier.
        If FunzioniTabelle.LeggiDescrizioneFlag1Postazione(Me.NomeServer_internal, Me.NomeDataBase_internal, ConnectionTimeOut_internal, DescrizioneOggetto, OggettoPostazione.SIDOrganizzazione, OggettoPostazione.SIDFlag1Postazione) Then
          CellaGrigliaDatiImageText.Style.ForeColor = Color.Black
          CellaGrigliaDatiImageText.Immagine = Me.Icone_internal.ImageListDinamica.Images(Me.Icone_internal.IMMAGINE_FLAG_POSTAZIONE)
        Else
          CellaGrigliaDatiImageText.Style.ForeColor = Color.Red
          CellaGrigliaDatiImageText.Immagine = Me.Icone_internal.ImageListDinamica.Images(Me.Icone_internal.IMMAGINE_FLAG_POSTAZIONE_VIETATO)
        End If
        CellaGrigliaDatiImageText.Testo = DescrizioneOggetto
        CellaGrigliaDatiImageText.Style.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular)
      End If
      If Me.TabellaPostazioniInterno(IndiceColonnaTabellaPostazioni.NOTE_FLAG1_POSTAZIONE).SwMostraColonna Then
        CellaGrigliaDati = Me.GrigliaDatiVB(Me.GrigliaDatiVB.Columns(UCase(Me.TabellaPostazioniInterno(IndiceColonnaTabellaPostazioni.NOTE_FLAG1_POSTAZIONE).NomeColonna)).Index, NumeroRiga)
        ' Same display rule as the station notes: the normalized text goes in the cell, and the
        ' full text goes in the tooltip only when the two differ.
        CellaGrigliaDati.Value = NormalizzaCampoFreeText(OggettoPostazione.NoteFlag1Postazione)
        If CellaGrigliaDati.Value <> OggettoPostazione.NoteFlag1Postazione Then
          CellaGrigliaDati.ToolTipText = OggettoPostazione.NoteFlag1Postazione
        Else
          CellaGrigliaDati.ToolTipText = ""
        End If
      End If

      '
      ' FLAG 2
      '
      If Me.TabellaPostazioniInterno(IndiceColonnaTabellaPostazioni.DESCRIZIONE_FLAG2_POSTAZIONE).SwMostraColonna Then
        DescrizioneOggetto = ""
        CellaGrigliaDatiImageText = DirectCast(Me.GrigliaDatiVB(Me.GrigliaDatiVB.Columns(UCase(Me.TabellaPostazioniInterno(IndiceColonnaTabellaPostazioni.DESCRIZIONE_FLAG2_POSTAZIONE).NomeColonna)).Index, NumeroRiga), DataGridViewImageAndTextCell)
        ' The second flag follows the first: a description lookup on SIDFlag2Postazione, with red
        ' text and the _VIETATO icon when the lookup returns False.
        If FunzioniTabelle.LeggiDescrizioneFlag2Postazione(Me.NomeServer_internal, Me.NomeDataBase_internal, ConnectionTimeOut_internal, DescrizioneOggetto, OggettoPostazione.SIDOrganizzazione, OggettoPostazione.SIDFlag2Postazione) Then
          CellaGrigliaDatiImageText.Style.ForeColor = Color.Black
          CellaGrigliaDatiImageText.Immagine = Me.Icone_internal.ImageListDinamica.Images(Me.Icone_internal.IMMAGINE_FLAG_POSTAZIONE)
        Else
          CellaGrigliaDatiImageText.Style.ForeColor = Color.Red
          CellaGrigliaDatiImageText.Immagine = Me.Icone_internal.ImageListDinamica.Images(Me.Icone_internal.IMMAGINE_FLAG_POSTAZIONE_VIETATO)
        End If
        CellaGrigliaDatiImageText.Testo = DescrizioneOggetto
        CellaGrigliaDatiImageText.Style.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular)
      End If
      If Me.TabellaPostazioniInterno(IndiceColonnaTabellaPostazioni.NOTE_FLAG2_POSTAZIONE).SwMostraColonna Then
        CellaGrigliaDati = Me.GrigliaDatiVB(Me.GrigliaDatiVB.Columns(UCase(Me.TabellaPostazioniInterno(IndiceColonnaTabellaPostazioni.NOTE_FLAG2_POSTAZIONE).NomeColonna)).Index, NumeroRiga)
        ' The second flag's notes are normalized for display, and the tooltip is cleared when
        ' nothing was shortened or changed.
        CellaGrigliaDati.Value = NormalizzaCampoFreeText(OggettoPostazione.NoteFlag2Postazione)
        If CellaGrigliaDati.Value <> OggettoPostazione.NoteFlag2Postazione Then
          CellaGrigliaDati.ToolTipText = OggettoPostazione.NoteFlag2Postazione
        Else
          CellaGrigliaDati.ToolTipText = ""
        End If
      End If

      '
      ' FLAG 3
      '
      If Me.TabellaPostazioniInterno(IndiceColonnaTabellaPostazioni.DESCRIZIONE_FLAG3_POSTAZIONE).SwMostraColonna Then
        DescrizioneOggetto = ""
        CellaGrigliaDatiImageText = DirectCast(Me.GrigliaDatiVB(Me.GrigliaDatiVB.Columns(UCase(Me.TabellaPostazioniInterno(IndiceColonnaTabellaPostazioni.DESCRIZIONE_FLAG3_POSTAZIONE).NomeColonna)).Index, NumeroRiga), DataGridViewImageAndTextCell)
        ' The third flag repeats the same lookup and colouring, keyed on SIDFlag3Postazione.
        If FunzioniTabelle.LeggiDescrizioneFlag3Postazione(Me.NomeServer_internal, Me.NomeDataBase_internal, ConnectionTimeOut_internal, DescrizioneOggetto, OggettoPostazione.SIDOrganizzazione, OggettoPostazione.SIDFlag3Postazione) Then
          CellaGrigliaDatiImageText.Style.ForeColor = Color.Black
          CellaGrigliaDatiImageText.Immagine = Me.Icone_internal.ImageListDinamica.Images(Me.Icone_internal.IMMAGINE_FLAG_POSTAZIONE)
        Else
          CellaGrigliaDatiImageText.Style.ForeColor = Color.Red
          CellaGrigliaDatiImageText.Immagine = Me.Icone_internal.ImageListDinamica.Images(Me.Icone_internal.IMMAGINE_FLAG_POSTAZIONE_VIETATO)
        End If
        CellaGrigliaDatiImageText.Testo = DescrizioneOggetto
        CellaGrigliaDatiImageText.Style.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular)
      End If
      If Me.TabellaPostazioniInterno(IndiceColonnaTabellaPostazioni.NOTE_FLAG3_POSTAZIONE).SwMostraColonna Then
        CellaGrigliaDati = Me.GrigliaDatiVB(Me.GrigliaDatiVB.Columns(UCase(Me.TabellaPostazioniInterno(IndiceColonnaTabellaPostazioni.NOTE_FLAG3_POSTAZIONE).NomeColonna)).Index, NumeroRiga)
        ' The third flag's notes follow the same rule: the raw text goes in the tooltip only when
        ' the normalized cell value differs from it.
        CellaGrigliaDati.Value = NormalizzaCampoFreeText(OggettoPostazione.NoteFlag3Postazione)
        If CellaGrigliaDati.Value <> OggettoPostazione.NoteFlag3Postazione Then
          CellaGrigliaDati.ToolTipText = OggettoPostazione.NoteFlag3Postazione
        Else
          CellaGrigliaDati.ToolTipText = ""
        End If
      End If

    End If

    ' Affiorimento dei messaggi
    Windows.Forms.Application.DoEvents()

  End Sub

End Class
