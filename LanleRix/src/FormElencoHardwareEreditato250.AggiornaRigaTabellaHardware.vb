' Refreshes one row of the hardware grid from the database and repaints its visible cells. The
' row's Tag supplies the hardware and organisation identifiers; one parameterised query loads the
' hardware record, joined to its organisation and workstation, into the form's own fields. Each
' visible column is then rewritten from those fields. Descriptions for location, type, cost
' centre, contract, supplier and support group come from FunzioniTabelle lookups, whose result
' picks a black cell with the normal icon or a red cell with the "vietato" icon. The form fields
' are shared buffers between query and painting, so the query must finish before any cell is
' written. A bad row index, a failed Open or a failed query ends the method early.
Imports System.Data.Sql
Imports System.Data.SqlClient

Imports LanleRix.ClasseGenerale
Imports LanleRix.ClasseGenerale.ColoriDataGridRow
Imports LanleRix.ClasseGenerale.FunzioniDataGridView
Imports LanleRix.ClasseGenerale.Icone
Imports LanleRix.ClasseGenerale.IconeDispositivoDinamiche
Imports LanleRix.ClasseGenerale.IconeDispositivoDinamiche.LanleRixMappaturaDatiPerIcona
Imports LanleRix.ClasseGenerale.LEGGERE_DA_DB
Imports LanleRix.StoredProcedures.Log
Imports LanleRix.StoredProcedures
Imports LanleRix.Registry
Imports LanleRix.My.Resources

Partial Public Class FormElencoHardwareEreditato250
    Inherits LanleRix.FormElencoHardwareEreditatoGenerico

    ''' <summary>
    ''' Repaints the grid row at NumeroRiga in place. It first fills the form fields (SIDHardware,
    ''' DescrizioneOrganizzazione, dates, OS data and the rest) from the database, then copies them
    ''' into the cells of that row whose column is marked visible in TabellaHardwareInterno. Nothing
    ''' is returned. The outcome is the changed cells plus the form fields, which keep the last
    ''' loaded record after the call. Exceptions outside the three guarded steps (Open,
    ''' ExecuteReader and the nullable columns) are not caught here and reach the caller.
    ''' </summary>
    Public Sub AggiornaRigaTabellaHardware(ByVal NumeroRiga As Integer)
        Dim SQLCn As SqlConnection
        Dim SQLCmd As SqlCommand
        Dim SQLDtr As SqlDataReader
        Dim Errore As Boolean
        Dim SwErroreLetturaDB As Boolean
        Dim Buffer As String
        Dim StringaDesc As String
        ' SPLocal is built with the form's connection timeout, and here it is used only to produce
        ' the connection string passed to SqlConnection.
        Dim SPLocal As LanleRix.StoredProcedures.SP = New LanleRix.StoredProcedures.SP(ConnectionTimeOut_internal)
        Dim CellaRigaCorrente As DataGridViewCell
        Dim CellaRigaCorrenteIcona As LanleRix.ImageControls.DataGridViewImageAndTextCell
        ' Chooses between the two workstation icons in the DESCRIZIONE_POSTAZIONE column.
        Dim SwHardwareMicrosoftVirtualizzato As Boolean
        Dim PuntatoreOggettoHardware As LanleRix.StoredProcedures.PuntatoreOggettoHardware

        ' This is the only assignment of the flag in this method, so the workstation column always
        ' takes the IMMAGINE_POSTAZIONE branch.
        SwHardwareMicrosoftVirtualizzato = False

        'Mi controllo che il codice riga passato come parametro stia nel rango
        'giusto, ovvero che sia un riferimento necessariamente minore ed uguale
        'al numero di righe totali dell'elenco.
        If NumeroRiga >= 0 And NumeroRiga < Me.GrigliaDatiVB.Rows.Count Then
            ' The row's Tag must hold a PuntatoreOggettoHardware; CType raises
            ' InvalidCastException if the Tag holds an object of another type. Because of the
            ' range check above, Rows(NumeroRiga) cannot be out of bounds here.
            PuntatoreOggettoHardware = CType(Me.GrigliaDatiVB.Rows(NumeroRiga).Tag, LanleRix.StoredProcedures.PuntatoreOggettoHardware)
            ' SIDHardware is the only key of the query below, so it must be set before the SQL
            ' command is built. SIDOrganizzazione is later overwritten by column 0 of the result
            ' when a row is found.
            Me.SIDHardware = PuntatoreOggettoHardware.SIDHardware
            Me.SIDOrganizzazione = PuntatoreOggettoHardware.SIDOrganizzazione

            'Per velocizzare l'aggiornamento di ogni singola riga della griglia,
            'lavoro in ottica DIRECT DB.
            SQLCn = New SqlConnection(SPLocal.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
            ' Opening the connection is the only step guarded against failure before the query. On
            ' failure the existing handler leaves the method, so nothing in the row changes.
            Try
                SQLCn.Open()
            Catch ex As Exception
                ' Errore is a VB local and starts False. When Open fails, the query and the
                ' cell painting below are both skipped, so the row keeps its current cells.
                Errore = True
                Buffer = ex.Message 'Questo buffer puo' essere settato con una messagebox nella DEBUG LOGGING MODE
                Exit Sub
            End Try

            ' Reached only after a successful Open, because the failure path leaves the method.
            If Not Errore Then

                ' Builds a SELECT with 52 columns at ordinals 0 to 51. The reader below reads them
                ' by position, so inserting, removing or reordering a column here shifts every
                ' later GetXxx index. Each appended fragment begins with a space, so the words
                ' stay apart once the fragments are joined.
                Buffer = "Select Hardware.SIDOrganizzazione, Organizzazioni.DescrizioneOrganizzazione, "
                Buffer = Buffer & " Postazioni.SIDArea, Postazioni.SIDSito,"
                Buffer = Buffer & " Postazioni.SIDBuilding, Postazioni.SIDPiano, Postazioni.SIDRoom,"
                Buffer = Buffer & " Hardware.SIDPostazione, Hardware.SIDHardware,"
                Buffer = Buffer & " Hardware.SIDTipoHardware, Hardware.SIDProduttoreHardware, Hardware.SIDModelloHardware,"
                Buffer = Buffer & " Hardware.SIDCentroCosto, Hardware.SIDCentroSubCosto, Hardware.SIDCentroSubSubCosto,"
                Buffer = Buffer & " Hardware.SIDContratto, Hardware.SIDPriorità, Hardware.SIDCopertura,"
                Buffer = Buffer & " Hardware.SIDFornitore, Hardware.SIDGruppoSupporto,"
                Buffer = Buffer & " Hardware.NumeroBolla, Hardware.DataBolla, Hardware.DataDecorrenzaGaranzia,"
                Buffer = Buffer & " Hardware.DurataGaranziaMesi, Hardware.DescrizioneHardware,"
                Buffer = Buffer & " Hardware.DataUltimoAggiornamentoAutomatico, "
                Buffer = Buffer & " Hardware.AttivaAggiornamentoAutomatico, Hardware.AttivaAssistenzaHardware,"
                Buffer = Buffer & " Hardware.NomeNetBIOS, Hardware.DataUltimaLogin, Hardware.LoginUtente,"
                Buffer = Buffer & " Hardware.NomeUtente, Hardware.DominioWorkgroup, Hardware.NomeSistemaOperativo,"
                Buffer = Buffer & " Hardware.VersioneSistemaOperativo, Hardware.ServicePackSistemaOperativo,"
                Buffer = Buffer & " Hardware.LinguaSistemaOperativo, Hardware.RAM, Hardware.TipoCPU,"
                Buffer = Buffer & " Hardware.NumeroCPU, Hardware.VelocitàCPU, Hardware.IndirizzoMAC, Hardware.IndirizzoIP,"
                Buffer = Buffer & " Hardware.Matricola, Hardware.SerialNumber, Hardware.VersioneBIOS, Hardware.DataBIOS,"
                Buffer = Buffer & " Hardware.PasswordBIOS, Hardware.Note,"
                ' suser_sname turns the stored SID of the last modifier into a login name. SQL
                ' Server returns NULL when the SID maps to no login, and that NULL is why ordinal
                ' 49 is read inside a Try below.
                Buffer = Buffer & " suser_sname(Hardware.SIDOperatoreModifica) as LoginOperatoreModifica, "
                ' The warranty expiry date is computed in the database by dbo.FNWarrantyExpiration
                ' for the same organisation and hardware and arrives as ordinal 51. The method
                ' never derives it from DataDecorrenzaGaranzia and DurataGaranziaMesi.
                Buffer = Buffer & " Hardware.DataModifica, dbo.FNWarrantyExpiration(Hardware.SIDOrganizzazione, Hardware.SIDHardware) as DataScadenzaGaranzia"
                Buffer = Buffer & " from Hardware"
                ' Both joins are inner joins. A hardware record whose organisation or workstation
                ' row is missing yields no result, and the HasRows branch below is skipped.
                Buffer = Buffer & " inner join Organizzazioni"
                Buffer = Buffer & "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                Buffer = Buffer & " inner join Postazioni"
                Buffer = Buffer & "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                Buffer = Buffer & "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"
                ' The filter uses SIDHardware alone and not the organisation, so the hardware SID
                ' is expected to pick at most one record. Only the first row read is used anyway.
                Buffer = Buffer & " where SIDHardware = @SIDHardware"
                SQLCmd = New SqlCommand(Buffer, SQLCn)
                ' The value travels as a parameter rather than inside the SQL text. AddWithValue
                ' takes the SQL type from the .NET type of Me.SIDHardware.
                SQLCmd.Parameters.AddWithValue("@SIDHardware", Me.SIDHardware)
                Try
                    ' SQLDtr is assigned only when ExecuteReader succeeds. The SwErroreLetturaDB
                    ' test below keeps the With block from touching an unassigned reader.
                    SQLDtr = SQLCmd.ExecuteReader()
                Catch ex As Exception
                    ' When ExecuteReader fails nothing is read. The connection is still closed
                    ' below and the row is then left unpainted.
                    SwErroreLetturaDB = True
                    Buffer = ex.Message 'Questo buffer puo' essere settato con una messagebox nella DEBUG LOGGING MODE
                End Try

                If Not SwErroreLetturaDB Then

                    With SQLDtr
                        ' Only one Read is done, so at most the first matching row is loaded. When
                        ' no row comes back, SIDHardware and SIDOrganizzazione hold the values
                        ' copied from the Tag, every other field keeps what an earlier call left
                        ' in it, and the painting below still runs with those values.
                        If .HasRows Then
                            .Read()
                            ' Typed getters such as GetGuid, GetString and GetDateTime throw when
                            ' the value is NULL and require the column's SQL type to match
                            ' exactly. Apart from ordinals 25, 29 and 49, a NULL or mismatched
                            ' column stops the method with an exception at that line.
                            Me.SIDOrganizzazione = .GetGuid(0)
                            ' Trim removes leading and trailing spaces, so the cells show the bare
                            ' text even when the stored value is padded.
                            Me.DescrizioneOrganizzazione = Trim(.GetString(1))
                            Me.SIDArea = .GetGuid(2)
                            Me.SIDSito = .GetGuid(3)
                            Me.SIDBuilding = .GetGuid(4)
                            Me.SIDPiano = .GetGuid(5)
                            Me.SIDRoom = .GetGuid(6)
                            Me.SIDPostazione = .GetGuid(7)
                            ' Rewrites SIDHardware with the value from the database. The WHERE
                            ' clause makes it equal to the one taken from the Tag.
                            Me.SIDHardware = .GetGuid(8)
                            Me.SIDTipoHardware = .GetGuid(9)
                            Me.SIDProduttoreHardware = .GetGuid(10)
                            Me.SIDModelloHardware = .GetGuid(11)
                            Me.SIDCentroCosto = .GetGuid(12)
                            Me.SIDCentroSubCosto = .GetGuid(13)
                            Me.SIDCentroSubSubCosto = .GetGuid(14)
                            Me.SIDContratto = .GetGuid(15)
                            Me.SIDPriorità = .GetGuid(16)
                            Me.SIDCopertura = .GetGuid(17)
                            Me.SIDFornitore = .GetGuid(18)
                            Me.SIDGruppoSupporto = .GetGuid(19)
                            ' NumeroBolla is text read at ordinal 20; it is shown unchanged in the
                            ' NUMERO_BOLLA column.
                            Me.NumeroBolla = Trim(.GetString(20))
                            ' DataBolla and DataDecorrenzaGaranzia are read without a guard. Later
                            ' they are compared with DATA_DUMMY, so a stored DATA_DUMMY value
                            ' leaves their cells unwritten.
                            Me.DataBolla = .GetDateTime(21)
                            Me.DataDecorrenzaGaranzia = .GetDateTime(22)
                            ' GetByte needs a tinyint column, so the warranty length is limited to
                            ' 0–255; a value such as 36 fits, and 300 could not be stored.
                            Me.DurataGaranziaMesi = .GetByte(23)
                            Me.DescrizioneHardware = Trim(.GetString(24))
                            ' The last automatic update date may be NULL. On any read failure it
                            ' becomes DATA_DUMMY, and the DATA_ULTIMO_AGGIORNAMENTO_AUTOMATICO
                            ' cell is then skipped rather than given a placeholder.
                            Try
                                Me.DataUltimoAggiornamentoAutomatico = .GetDateTime(25)
                            Catch ex As Exception
                                Me.DataUltimoAggiornamentoAutomatico = DATA_DUMMY
                            End Try
                            ' GetBoolean reads bit columns; the two flags end up as Boolean cell
                            ' values further down.
                            Me.AttivaAggiornamentoAutomatico = .GetBoolean(26)
                            Me.AttivaAssistenzaHardware = .GetBoolean(27)
                            Me.NomeNetBIOS = Trim(.GetString(28))
                            ' The same NULL fallback as the automatic update date. A record that
                            ' has never logged in gets DATA_DUMMY, and its DATA_ULTIMA_LOGIN cell
                            ' is left alone.
                            Try
                                Me.DataUltimaLogin = .GetDateTime(29)
                            Catch ex As Exception
                                Me.DataUltimaLogin = DATA_DUMMY
                            End Try
                            Me.LoginUtente = Trim(.GetString(30))
                            Me.NomeUtente = Trim(.GetString(31))
                            Me.DominioWorkgroup = Trim(.GetString(32))
                            Me.NomeSistemaOperativo = Trim(.GetString(33))
                            Me.VersioneSistemaOperativo = Trim(.GetString(34))
                            Me.ServicePackSistemaOperativo = Trim(.GetString(35))
                            Me.LinguaSistemaOperativo = Trim(.GetString(36))
                            ' RAM is read with GetInt64 (bigint) and shown as the raw number, with
                            ' no unit conversion in this method.
                            Me.RAM = .GetInt64(37)
                            Me.TipoCPU = Trim(.GetString(38))
                            ' NumeroCPU uses GetByte (tinyint, 0–255) and VelocitàCPU uses
                            ' GetInt16 (smallint, −32768 to 32767); any other column type raises
                            ' InvalidCastException.
                            Me.NumeroCPU = .GetByte(39)
                            Me.VelocitàCPU = .GetInt16(40)
                            Me.IndirizzoMAC = Trim(.GetString(41))
                            ' The query column IndirizzoIP is stored in the field IndirizzoIPv4,
                            ' which feeds the DEPRECATO_INDIRIZZO_IPV4 column.
                            Me.IndirizzoIPv4 = Trim(.GetString(42))
                            Me.Matricola = Trim(.GetString(43))
                            Me.SerialNumber = Trim(.GetString(44))
                            Me.VersioneBIOS = Trim(.GetString(45))
                            ' DataBIOS has no NULL guard, unlike the other two optional dates;
                            ' only the DATA_DUMMY comparison further down decides whether its cell
                            ' is written.
                            Me.DataBIOS = .GetDateTime(46)
                            Me.PasswordBIOS = Trim(.GetString(47))
                            Me.Note = Trim(.GetString(48))
                            ' When suser_sname gave NULL, GetString throws and the login falls
                            ' back to the literal shown instead of an empty cell.
                            Try
                                Me.LoginOperatoreModifica = Trim(.GetString(49))
                            Catch ex As Exception
                                Me.LoginOperatoreModifica = "---\---"
                            End Try
                            ' DataModifica and the computed expiry date are read without guards. A
                            ' NULL from FNWarrantyExpiration would therefore stop the method here.
                            Me.DataModifica = .GetDateTime(50)
                            Me.DataScadenzaGaranzia = .GetDateTime(51)
                        End If
                        ' The reader is closed inside the With block, before the connection is
                        ' closed below.
                        .Close()
                    End With
                End If

                ' Reached on both the success path and the read-failure path, so the connection
                ' opened above is closed in both cases.
                SQLCn.Close()
                ' After a failed query no cell is repainted. The row keeps its earlier content
                ' even though the connection has already been closed.
                If SwErroreLetturaDB Then Exit Sub
            End If

            ' Each column block follows the same pattern. TabellaHardwareInterno is indexed by
            ' IndiceColonnaTabellaHardware, and a column is touched only when its SwMostraColonna
            ' flag is set. Hidden columns are skipped entirely, so their cells keep whatever they
            ' held.
            If Me.TabellaHardwareInterno(IndiceColonnaTabellaHardware.DESCRIZIONE_ORGANIZZAZIONE).SwMostraColonna Then
                ' The grid column is found by the upper-cased NomeColonna and the cell is taken at
                ' that column index and NumeroRiga. The cast requires the column to hold
                ' DataGridViewImageAndTextCell cells; the plain-value columns further down use
                ' ordinary cells.
                CellaRigaCorrenteIcona = CType(Me.GrigliaDatiVB(Me.GrigliaDatiVB.Columns(UCase(Me.TabellaHardwareInterno(IndiceColonnaTabellaHardware.DESCRIZIONE_ORGANIZZAZIONE).NomeColonna)).Index, NumeroRiga), LanleRix.ImageControls.DataGridViewImageAndTextCell)
                ' The organisation cell always gets the same icon and the text read at ordinal 1.
                ' Its colour and font are not set here.
                CellaRigaCorrenteIcona.Immagine = Me.Icone_internal.ImageListDinamica.Images(Me.Icone_internal.IMMAGINE_ORGANIZZAZIONE)
                CellaRigaCorrenteIcona.Testo = Me.DescrizioneOrganizzazione
            End If

            ' Five location columns (area, site, building, floor, room) and the workstation column
            ' share one scheme. When the area is not GUID_SISTEMA, a lookup supplies the
            ' description. When it is GUID_SISTEMA, every one of these cells shows Carico or
            ' Scarico, chosen by SIDPostazione.
            If Me.TabellaHardwareInterno(IndiceColonnaTabellaHardware.DESCRIZIONE_AREA).SwMostraColonna Then
                CellaRigaCorrenteIcona = CType(Me.GrigliaDatiVB(Me.GrigliaDatiVB.Columns(UCase(Me.TabellaHardwareInterno(IndiceColonnaTabellaHardware.DESCRIZIONE_AREA).NomeColonna)).Index, NumeroRiga), LanleRix.ImageControls.DataGridViewImageAndTextCell)
                ' The GUIDs are compared through their string forms. Two equal Guid values always
                ' give the same string, so this acts as a value comparison.
                If Me.SIDArea.ToString <> GUID_SISTEMA.ToString Then
                    ' StringaDesc is cleared before every lookup, so the cell text starts empty
                    ' rather than holding the previous column's description.
                    StringaDesc = ""
                    ' The Boolean result selects the style. True gives black text and the area
                    ' icon. False gives red text and IMMAGINE_AREA_VIETATA. Either way the cell
                    ' shows whatever StringaDesc holds after the call.
                    If FunzioniTabelle.LeggiDescrizioneArea(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, StringaDesc, Me.SIDOrganizzazione, Me.SIDArea) Then
                        ' Every branch sets ForeColor, Immagine, Testo and Font. The same cell
                        ' object is repainted on each refresh, so a branch that skipped one of
                        ' them would keep the previous state's red, green or bold.
                        CellaRigaCorrenteIcona.Style.ForeColor = Color.Black
                        CellaRigaCorrenteIcona.Immagine = Me.Icone_internal.ImageListDinamica.Images(Me.Icone_internal.IMMAGINE_AREA)
                    Else
                        CellaRigaCorrenteIcona.Style.ForeColor = Color.Red
                        CellaRigaCorrenteIcona.Immagine = Me.Icone_internal.ImageListDinamica.Images(Me.Icone_internal.IMMAGINE_AREA_VIETATA)
                    End If
                    CellaRigaCorrenteIcona.Testo = StringaDesc
                    ' FontStyle.Regular is 0, so OR-ing it keeps the grid font's own style. With
                    ' an italic grid font, Italic (2) Or Regular (0) stays 2, plain italic. This
                    ' undoes a bold left by an earlier Carico or Scarico paint.
                    CellaRigaCorrenteIcona.Style.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                Else
                    ' Inside the system area, the workstation decides the label.
                    ' GUID_POSTAZIONE_CARICO gives the green Carico cell; any other workstation
                    ' gives the red Scarico cell.
                    If Me.SIDPostazione.ToString = GUID_POSTAZIONE_CARICO.ToString Then
                        CellaRigaCorrenteIcona.Immagine = Me.Icone_internal.ImageListDinamica.Images(Me.Icone_internal.IMMAGINE_CARICO)
                        CellaRigaCorrenteIcona.Testo = My.Resources.Carico
                        ' Bold (1) is OR-ed onto the grid style. An italic grid font (2) becomes
                        ' 3, bold italic, while a regular grid font simply becomes bold.
                        CellaRigaCorrenteIcona.Style.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Bold)
                        CellaRigaCorrenteIcona.Style.ForeColor = Color.Green
                    Else
                        ' Any workstation other than GUID_POSTAZIONE_CARICO in the system area
                        ' lands here, with the Scarico text from the resources.
                        CellaRigaCorrenteIcona.Immagine = Me.Icone_internal.ImageListDinamica.Images(Me.Icone_internal.IMMAGINE_SCARICO)
                        CellaRigaCorrenteIcona.Testo = My.Resources.Scarico
                        CellaRigaCorrenteIcona.Style.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Bold)
                        CellaRigaCorrenteIcona.Style.ForeColor = Color.Red
                    End If
                End If
            End If

            ' The site column uses the same scheme. The test still checks SIDArea and not SIDSito,
            ' and the lookup receives the organisation, area and site SIDs as its keys.
            If Me.TabellaHardwareInterno(IndiceColonnaTabellaHardware.DESCRIZIONE_SITO).SwMostraColonna Then
                CellaRigaCorrenteIcona = CType(Me.GrigliaDatiVB(Me.GrigliaDatiVB.Columns(UCase(Me.TabellaHardwareInterno(IndiceColonnaTabellaHardware.DESCRIZIONE_SITO).NomeColonna)).Index, NumeroRiga), LanleRix.ImageControls.DataGridViewImageAndTextCell)

                If Me.SIDArea.ToString <> GUID_SISTEMA.ToString Then
                    StringaDesc = ""
                    ' A false result, for example a site SID that the lookup cannot resolve under
                    ' the given area, turns the cell red with IMMAGINE_SITO_VIETATO.
                    If FunzioniTabelle.LeggiDescrizioneSito(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, StringaDesc, Me.SIDOrganizzazione, Me.SIDArea, Me.SIDSito) Then
                        CellaRigaCorrenteIcona.Style.ForeColor = Color.Black
                        CellaRigaCorrenteIcona.Immagine = Me.Icone_internal.ImageListDinamica.Images(Me.Icone_internal.IMMAGINE_SITO)
                    Else
                        CellaRigaCorrenteIcona.Style.ForeColor = Color.Red
                        CellaRigaCorrenteIcona.Immagine = Me.Icone_internal.ImageListDinamica.Images(Me.Icone_internal.IMMAGINE_SITO_VIETATO)
                    End If
                    CellaRigaCorrenteIcona.Testo = StringaDesc
                    CellaRigaCorrenteIcona.Style.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                Else
                    If Me.SIDPostazione.ToString = GUID_POSTAZIONE_CARICO.ToString Then
                        CellaRigaCorrenteIcona.Immagine = Me.Icone_internal.ImageListDinamica.Images(Me.Icone_internal.IMMAGINE_CARICO)
                        CellaRigaCorrenteIcona.Testo = My.Resources.Carico
                        CellaRigaCorrenteIcona.Style.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Bold)
                        CellaRigaCorrenteIcona.Style.ForeColor = Color.Green
                    Else
                        CellaRigaCorrenteIcona.Immagine = Me.Icone_internal.ImageListDinamica.Images(Me.Icone_internal.IMMAGINE_SCARICO)
                        CellaRigaCorrenteIcona.Testo = My.Resources.Scarico
                        CellaRigaCorrenteIcona.Style.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Bold)
                        CellaRigaCorrenteIcona.Style.ForeColor = Color.Red
                    End If
                End If
            End If

            ' The building column adds SIDBuilding to the key chain of organisation, area and
            ' site.
            If Me.TabellaHardwareInterno(IndiceColonnaTabellaHardware.DESCRIZIONE_BUILDING).SwMostraColonna Then
                CellaRigaCorrenteIcona = CType(Me.GrigliaDatiVB(Me.GrigliaDatiVB.Columns(UCase(Me.TabellaHardwareInterno(IndiceColonnaTabellaHardware.DESCRIZIONE_BUILDING).NomeColonna)).Index, NumeroRiga), LanleRix.ImageControls.DataGridViewImageAndTextCell)

                If Me.SIDArea.ToString <> GUID_SISTEMA.ToString Then
                    StringaDesc = ""
                    ' Black with IMMAGINE_BUILDING on success, red with IMMAGINE_BUILDING_VIETATO
                    ' otherwise.
                    If FunzioniTabelle.LeggiDescrizioneBuilding(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, StringaDesc, Me.SIDOrganizzazione, Me.SIDArea, Me.SIDSito, Me.SIDBuilding) Then
                        CellaRigaCorrenteIcona.Style.ForeColor = Color.Black
                        CellaRigaCorrenteIcona.Immagine = Me.Icone_internal.ImageListDinamica.Images(Me.Icone_internal.IMMAGINE_BUILDING)
                    Else
                        CellaRigaCorrenteIcona.Style.ForeColor = Color.Red
                        CellaRigaCorrenteIcona.Immagine = Me.Icone_internal.ImageListDinamica.Images(Me.Icone_internal.IMMAGINE_BUILDING_VIETATO)
                    End If
                    CellaRigaCorrenteIcona.Testo = StringaDesc
                    CellaRigaCorrenteIcona.Style.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                Else
                    If Me.SIDPostazione.ToString = GUID_POSTAZIONE_CARICO.ToString Then
                        CellaRigaCorrenteIcona.Immagine = Me.Icone_internal.ImageListDinamica.Images(Me.Icone_internal.IMMAGINE_CARICO)
                        CellaRigaCorrenteIcona.Testo = My.Resources.Carico
                        CellaRigaCorrenteIcona.Style.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Bold)
                        CellaRigaCorrenteIcona.Style.ForeColor = Color.Green
                    Else
                        CellaRigaCorrenteIcona.Immagine = Me.Icone_internal.ImageListDinamica.Images(Me.Icone_internal.IMMAGINE_SCARICO)
                        CellaRigaCorrenteIcona.Testo = My.Resources.Scarico
                        CellaRigaCorrenteIcona.Style.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Bold)
                        CellaRigaCorrenteIcona.Style.ForeColor = Color.Red
                    End If
                End If
            End If

            ' The floor column extends the key chain with SIDPiano.
            If Me.TabellaHardwareInterno(IndiceColonnaTabellaHardware.DESCRIZIONE_PIANO).SwMostraColonna Then
                CellaRigaCorrenteIcona = CType(Me.GrigliaDatiVB(Me.GrigliaDatiVB.Columns(UCase(Me.TabellaHardwareInterno(IndiceColonnaTabellaHardware.DESCRIZIONE_PIANO).NomeColonna)).Index, NumeroRiga), LanleRix.ImageControls.DataGridViewImageAndTextCell)

                If Me.SIDArea.ToString <> GUID_SISTEMA.ToString Then
                    StringaDesc = ""
                    ' The lookup receives all five location levels down to the floor.
                    If FunzioniTabelle.LeggiDescrizionePiano(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, StringaDesc, Me.SIDOrganizzazione, Me.SIDArea, Me.SIDSito, Me.SIDBuilding, Me.SIDPiano) Then
                        CellaRigaCorrenteIcona.Style.ForeColor = Color.Black
                        CellaRigaCorrenteIcona.Immagine = Me.Icone_internal.ImageListDinamica.Images(Me.Icone_internal.IMMAGINE_PIANO)
                    Else
                        CellaRigaCorrenteIcona.Style.ForeColor = Color.Red
                        CellaRigaCorrenteIcona.Immagine = Me.Icone_internal.ImageListDinamica.Images(Me.Icone_internal.IMMAGINE_PIANO_VIETATO)
                    End If
                    CellaRigaCorrenteIcona.Testo = StringaDesc
                    CellaRigaCorrenteIcona.Style.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                Else
                    If Me.SIDPostazione.ToString = GUID_POSTAZIONE_CARICO.ToString Then
                        CellaRigaCorrenteIcona.Immagine = Me.Icone_internal.ImageListDinamica.Images(Me.Icone_internal.IMMAGINE_CARICO)
                        CellaRigaCorrenteIcona.Testo = My.Resources.Carico
                        CellaRigaCorrenteIcona.Style.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Bold)
                        CellaRigaCorrenteIcona.Style.ForeColor = Color.Green
                    Else
                        CellaRigaCorrenteIcona.Immagine = Me.Icone_internal.ImageListDinamica.Images(Me.Icone_internal.IMMAGINE_SCARICO)
                        CellaRigaCorrenteIcona.Testo = My.Resources.Scarico
                        CellaRigaCorrenteIcona.Style.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Bold)
                        CellaRigaCorrenteIcona.Style.ForeColor = Color.Red
                    End If
                End If
            End If

            ' The room column is the deepest level, with six keys from organisation to room.
            If Me.TabellaHardwareInterno(IndiceColonnaTabellaHardware.DESCRIZIONE_ROOM).SwMostraColonna Then
                CellaRigaCorrenteIcona = CType(Me.GrigliaDatiVB(Me.GrigliaDatiVB.Columns(UCase(Me.TabellaHardwareInterno(IndiceColonnaTabellaHardware.DESCRIZIONE_ROOM).NomeColonna)).Index, NumeroRiga), LanleRix.ImageControls.DataGridViewImageAndTextCell)

                If Me.SIDArea.ToString <> GUID_SISTEMA.ToString Then
                    StringaDesc = ""
                    ' On failure the room cell uses IMMAGINE_ROOM_VIETATA and red text.
                    If FunzioniTabelle.LeggiDescrizioneRoom(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, StringaDesc, Me.SIDOrganizzazione, Me.SIDArea, Me.SIDSito, Me.SIDBuilding, Me.SIDPiano, Me.SIDRoom) Then
                        CellaRigaCorrenteIcona.Style.ForeColor = Color.Black
                        CellaRigaCorrenteIcona.Immagine = Me.Icone_internal.ImageListDinamica.Images(Me.Icone_internal.IMMAGINE_ROOM)
                    Else
                        CellaRigaCorrenteIcona.Style.ForeColor = Color.Red
                        CellaRigaCorrenteIcona.Immagine = Me.Icone_internal.ImageListDinamica.Images(Me.Icone_internal.IMMAGINE_ROOM_VIETATA)
                    End If
                    CellaRigaCorrenteIcona.Testo = StringaDesc
                    CellaRigaCorrenteIcona.Style.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                Else
                    If Me.SIDPostazione.ToString = GUID_POSTAZIONE_CARICO.ToString Then
                        CellaRigaCorrenteIcona.Immagine = Me.Icone_internal.ImageListDinamica.Images(Me.Icone_internal.IMMAGINE_CARICO)
                        CellaRigaCorrenteIcona.Testo = My.Resources.Carico
                        CellaRigaCorrenteIcona.Style.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Bold)
                        CellaRigaCorrenteIcona.Style.ForeColor = Color.Green
                    Else
                        CellaRigaCorrenteIcona.Immagine = Me.Icone_internal.ImageListDinamica.Images(Me.Icone_internal.IMMAGINE_SCARICO)
                        CellaRigaCorrenteIcona.Testo = My.Resources.Scarico
                        CellaRigaCorrenteIcona.Style.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Bold)
                        CellaRigaCorrenteIcona.Style.ForeColor = Color.Red
                    End If
                End If
            End If

            ' The workstation column follows the same system-area and Carico/Scarico rule as the
            ' location columns above.
            If Me.TabellaHardwareInterno(IndiceColonnaTabellaHardware.DESCRIZIONE_POSTAZIONE).SwMostraColonna Then
                CellaRigaCorrenteIcona = CType(Me.GrigliaDatiVB(Me.GrigliaDatiVB.Columns(UCase(Me.TabellaHardwareInterno(IndiceColonnaTabellaHardware.DESCRIZIONE_POSTAZIONE).NomeColonna)).Index, NumeroRiga), LanleRix.ImageControls.DataGridViewImageAndTextCell)

                If Me.SIDArea.ToString <> GUID_SISTEMA.ToString Then
                    StringaDesc = ""
                    ' Unlike the other location lookups, this one is keyed by organisation and
                    ' SIDPostazione only, without the area-to-room chain.
                    If FunzioniTabelle.LeggiDescrizionePostazione250(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, StringaDesc, Me.SIDOrganizzazione, Me.SIDPostazione) Then
                        CellaRigaCorrenteIcona.Style.ForeColor = Color.Black
                        ' SwHardwareMicrosoftVirtualizzato selects between IMMAGINE_POSTAZIONE and
                        ' IMMAGINE_POSTAZIONE_CONTENITORE; only the success path consults it.
                        If Not SwHardwareMicrosoftVirtualizzato Then
                            CellaRigaCorrenteIcona.Immagine = Me.Icone_internal.ImageListDinamica.Images(Me.Icone_internal.IMMAGINE_POSTAZIONE)
                        Else
                            CellaRigaCorrenteIcona.Immagine = Me.Icone_internal.ImageListDinamica.Images(Me.Icone_internal.IMMAGINE_POSTAZIONE_CONTENITORE)
                        End If
                    Else
                        CellaRigaCorrenteIcona.Style.ForeColor = Color.Red
                        CellaRigaCorrenteIcona.Immagine = Me.Icone_internal.ImageListDinamica.Images(Me.Icone_internal.IMMAGINE_POSTAZIONE_VIETATA)
                    End If
                    CellaRigaCorrenteIcona.Testo = StringaDesc
                    CellaRigaCorrenteIcona.Style.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                Else
                    ' Same Carico/Scarico choice as in the other location columns, so all six
                    ' cells agree when the area is GUID_SISTEMA.
                    If Me.SIDPostazione.ToString = GUID_POSTAZIONE_CARICO.ToString Then
                        CellaRigaCorrenteIcona.Immagine = Me.Icone_internal.ImageListDinamica.Images(Me.Icone_internal.IMMAGINE_CARICO)
                        CellaRigaCorrenteIcona.Testo = My.Resources.Carico
                        CellaRigaCorrenteIcona.Style.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Bold)
                        CellaRigaCorrenteIcona.Style.ForeColor = Color.Green
                    Else
                        CellaRigaCorrenteIcona.Immagine = Me.Icone_internal.ImageListDinamica.Images(Me.Icone_internal.IMMAGINE_SCARICO)
                        CellaRigaCorrenteIcona.Testo = My.Resources.Scarico
                        CellaRigaCorrenteIcona.Style.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Bold)
                        CellaRigaCorrenteIcona.Style.ForeColor = Color.Red
                    End If
                End If
            End If

            ' The extended hardware description is built by Icone_internal, not read from the
            ' query. This column's cost is the calls to Icone_internal below, on top of the fields
            ' already loaded.
            If Me.TabellaHardwareInterno(IndiceColonnaTabellaHardware.DESCRIZIONE_HARDWARE_ESTESA).SwMostraColonna Then
                ' Called before the cell is filled; the cell text is then taken from
                ' Icone_internal.StringaHardwareCorrente right after this call for the current
                ' organisation and hardware.
                Me.Icone_internal.GeneraStringaEstesaDescrizioneOggettoHardware(NomeServer_internal, NomeDataBase_internal, Me.SIDOrganizzazione, Me.SIDHardware)

                CellaRigaCorrenteIcona = CType(Me.GrigliaDatiVB(Me.GrigliaDatiVB.Columns(UCase(Me.TabellaHardwareInterno(IndiceColonnaTabellaHardware.DESCRIZIONE_HARDWARE_ESTESA).NomeColonna)).Index, NumeroRiga), LanleRix.ImageControls.DataGridViewImageAndTextCell)
                ' The icon index comes from CodiceIconaDinamicaPerSIDTipoHardware, so the icon
                ' follows the hardware type and not a fixed constant.
                CellaRigaCorrenteIcona.Immagine = Me.Icone_internal.ImageListDinamica.Images(Me.Icone_internal.CodiceIconaDinamicaPerSIDTipoHardware(NomeServer_internal, NomeDataBase_internal, Me.SIDOrganizzazione, Me.SIDTipoHardware))
                CellaRigaCorrenteIcona.Testo = Me.Icone_internal.StringaHardwareCorrente
            End If

            ' The type, manufacturer and model columns use the type-based dynamic icon when the
            ' lookup succeeds and the shared IMMAGINE_ICONA_IGNOTO_VIETATO icon when it fails.
            If Me.TabellaHardwareInterno(IndiceColonnaTabellaHardware.DESCRIZIONE_TIPO_HARDWARE).SwMostraColonna Then
                CellaRigaCorrenteIcona = CType(Me.GrigliaDatiVB(Me.GrigliaDatiVB.Columns(UCase(Me.TabellaHardwareInterno(IndiceColonnaTabellaHardware.DESCRIZIONE_TIPO_HARDWARE).NomeColonna)).Index, NumeroRiga), LanleRix.ImageControls.DataGridViewImageAndTextCell)
                StringaDesc = ""
                If FunzioniTabelle.LeggiDescrizioneTipoHardware(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, StringaDesc, Me.SIDOrganizzazione, Me.SIDTipoHardware) Then
                    CellaRigaCorrenteIcona.Style.ForeColor = Color.Black
                    ' The icon is resolved a second time here, independently of the
                    ' extended-description column, so this column is correct even when that column
                    ' is hidden.
                    CellaRigaCorrenteIcona.Immagine = Me.Icone_internal.ImageListDinamica.Images(Me.Icone_internal.CodiceIconaDinamicaPerSIDTipoHardware(NomeServer_internal, NomeDataBase_internal, Me.SIDOrganizzazione, Me.SIDTipoHardware))
                Else
                    CellaRigaCorrenteIcona.Style.ForeColor = Color.Red
                    ' One generic icon serves all three hardware classification columns on
                    ' failure, together with red text.
                    CellaRigaCorrenteIcona.Immagine = Me.Icone_internal.ImageListDinamica.Images(Me.Icone_internal.IMMAGINE_ICONA_IGNOTO_VIETATO)
                End If
                CellaRigaCorrenteIcona.Testo = StringaDesc
                CellaRigaCorrenteIcona.Style.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            End If

            ' The manufacturer is looked up under its type, so the keys are organisation, type and
            ' manufacturer.
            If Me.TabellaHardwareInterno(IndiceColonnaTabellaHardware.DESCRIZIONE_PRODUTTORE_HARDWARE).SwMostraColonna Then
                CellaRigaCorrenteIcona = CType(Me.GrigliaDatiVB(Me.GrigliaDatiVB.Columns(UCase(Me.TabellaHardwareInterno(IndiceColonnaTabellaHardware.DESCRIZIONE_PRODUTTORE_HARDWARE).NomeColonna)).Index, NumeroRiga), LanleRix.ImageControls.DataGridViewImageAndTextCell)
                StringaDesc = ""
                If FunzioniTabelle.LeggiDescrizioneProduttoreHardware(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, StringaDesc, Me.SIDOrganizzazione, Me.SIDTipoHardware, Me.SIDProduttoreHardware) Then
                    CellaRigaCorrenteIcona.Style.ForeColor = Color.Black
                    CellaRigaCorrenteIcona.Immagine = Me.Icone_internal.ImageListDinamica.Images(Me.Icone_internal.CodiceIconaDinamicaPerSIDTipoHardware(NomeServer_internal, NomeDataBase_internal, Me.SIDOrganizzazione, Me.SIDTipoHardware))
                Else
                    CellaRigaCorrenteIcona.Style.ForeColor = Color.Red
                    CellaRigaCorrenteIcona.Immagine = Me.Icone_internal.ImageListDinamica.Images(Me.Icone_internal.IMMAGINE_ICONA_IGNOTO_VIETATO)
                End If
                CellaRigaCorrenteIcona.Testo = StringaDesc
                CellaRigaCorrenteIcona.Style.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            End If

            ' The model lookup uses the full chain: type, then manufacturer, then model.
            If Me.TabellaHardwareInterno(IndiceColonnaTabellaHardware.DESCRIZIONE_MODELLO_HARDWARE).SwMostraColonna Then
                CellaRigaCorrenteIcona = CType(Me.GrigliaDatiVB(Me.GrigliaDatiVB.Columns(UCase(Me.TabellaHardwareInterno(IndiceColonnaTabellaHardware.DESCRIZIONE_MODELLO_HARDWARE).NomeColonna)).Index, NumeroRiga), LanleRix.ImageControls.DataGridViewImageAndTextCell)
                StringaDesc = ""
                If FunzioniTabelle.LeggiDescrizioneModelloHardware(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, StringaDesc, Me.SIDOrganizzazione, Me.SIDTipoHardware, Me.SIDProduttoreHardware, Me.SIDModelloHardware) Then
                    CellaRigaCorrenteIcona.Style.ForeColor = Color.Black
                    CellaRigaCorrenteIcona.Immagine = Me.Icone_internal.ImageListDinamica.Images(Me.Icone_internal.CodiceIconaDinamicaPerSIDTipoHardware(NomeServer_internal, NomeDataBase_internal, Me.SIDOrganizzazione, Me.SIDTipoHardware))
                Else
                    CellaRigaCorrenteIcona.Style.ForeColor = Color.Red
                    CellaRigaCorrenteIcona.Immagine = Me.Icone_internal.ImageListDinamica.Images(Me.Icone_internal.IMMAGINE_ICONA_IGNOTO_VIETATO)
                End If
                CellaRigaCorrenteIcona.Testo = StringaDesc
                CellaRigaCorrenteIcona.Style.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            End If

            ' The three cost-centre columns form a chain: centre, sub-centre keyed by the centre,
            ' and sub-sub-centre keyed by both.
            If Me.TabellaHardwareInterno(IndiceColonnaTabellaHardware.DESCRIZIONE_CENTRO_COSTO).SwMostraColonna Then
                CellaRigaCorrenteIcona = CType(Me.GrigliaDatiVB(Me.GrigliaDatiVB.Columns(UCase(Me.TabellaHardwareInterno(IndiceColonnaTabellaHardware.DESCRIZIONE_CENTRO_COSTO).NomeColonna)).Index, NumeroRiga), LanleRix.ImageControls.DataGridViewImageAndTextCell)
                StringaDesc = ""
                If FunzioniTabelle.LeggiDescrizioneCentroCosto(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, StringaDesc, Me.SIDOrganizzazione, Me.SIDCentroCosto) Then
                    CellaRigaCorrenteIcona.Style.ForeColor = Color.Black
                    CellaRigaCorrenteIcona.Immagine = Me.Icone_internal.ImageListDinamica.Images(Me.Icone_internal.IMMAGINE_CENTROCOSTO)
                Else
                    CellaRigaCorrenteIcona.Style.ForeColor = Color.Red
                    CellaRigaCorrenteIcona.Immagine = Me.Icone_internal.ImageListDinamica.Images(Me.Icone_internal.IMMAGINE_CENTROCOSTO_VIETATO)
                End If
                CellaRigaCorrenteIcona.Testo = StringaDesc
                CellaRigaCorrenteIcona.Style.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            End If

            ' The sub-centre description is read under its parent SIDCentroCosto.
            If Me.TabellaHardwareInterno(IndiceColonnaTabellaHardware.DESCRIZIONE_CENTRO_SUB_COSTO).SwMostraColonna Then
                CellaRigaCorrenteIcona = CType(Me.GrigliaDatiVB(Me.GrigliaDatiVB.Columns(UCase(Me.TabellaHardwareInterno(IndiceColonnaTabellaHardware.DESCRIZIONE_CENTRO_SUB_COSTO).NomeColonna)).Index, NumeroRiga), LanleRix.ImageControls.DataGridViewImageAndTextCell)
                StringaDesc = ""
                If FunzioniTabelle.LeggiDescrizioneCentroSubCosto(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, StringaDesc, Me.SIDOrganizzazione, Me.SIDCentroCosto, Me.SIDCentroSubCosto) Then
                    CellaRigaCorrenteIcona.Style.ForeColor = Color.Black
                    CellaRigaCorrenteIcona.Immagine = Me.Icone_internal.ImageListDinamica.Images(Me.Icone_internal.IMMAGINE_CENTROSUBCOSTO)
                Else
                    CellaRigaCorrenteIcona.Style.ForeColor = Color.Red
                    CellaRigaCorrenteIcona.Immagine = Me.Icone_internal.ImageListDinamica.Images(Me.Icone_internal.IMMAGINE_CENTROSUBCOSTO_VIETATO)
                End If
                CellaRigaCorrenteIcona.Testo = StringaDesc
                CellaRigaCorrenteIcona.Style.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            End If

            ' The deepest cost level passes all three cost SIDs along with the organisation.
            If Me.TabellaHardwareInterno(IndiceColonnaTabellaHardware.DESCRIZIONE_CENTRO_SUB_SUB_COSTO).SwMostraColonna Then
                CellaRigaCorrenteIcona = CType(Me.GrigliaDatiVB(Me.GrigliaDatiVB.Columns(UCase(Me.TabellaHardwareInterno(IndiceColonnaTabellaHardware.DESCRIZIONE_CENTRO_SUB_SUB_COSTO).NomeColonna)).Index, NumeroRiga), LanleRix.ImageControls.DataGridViewImageAndTextCell)
                StringaDesc = ""
                If FunzioniTabelle.LeggiDescrizioneCentroSubSubCosto(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, StringaDesc, Me.SIDOrganizzazione, Me.SIDCentroCosto, Me.SIDCentroSubCosto, Me.SIDCentroSubSubCosto) Then
                    CellaRigaCorrenteIcona.Style.ForeColor = Color.Black
                    CellaRigaCorrenteIcona.Immagine = Me.Icone_internal.ImageListDinamica.Images(Me.Icone_internal.IMMAGINE_CENTROSUBSUBCOSTO)
                Else
                    CellaRigaCorrenteIcona.Style.ForeColor = Color.Red
                    CellaRigaCorrenteIcona.Immagine = Me.Icone_internal.ImageListDinamica.Images(Me.Icone_internal.IMMAGINE_CENTROSUBSUBCOSTO_VIETATO)
                End If
                CellaRigaCorrenteIcona.Testo = StringaDesc
                CellaRigaCorrenteIcona.Style.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            End If

            ' The contract is looked up by organisation and SIDContratto; priority and coverage
            ' below are keyed by this contract as well.
            If Me.TabellaHardwareInterno(IndiceColonnaTabellaHardware.DESCRIZIONE_CONTRATTO).SwMostraColonna Then
                CellaRigaCorrenteIcona = CType(Me.GrigliaDatiVB(Me.GrigliaDatiVB.Columns(UCase(Me.TabellaHardwareInterno(IndiceColonnaTabellaHardware.DESCRIZIONE_CONTRATTO).NomeColonna)).Index, NumeroRiga), LanleRix.ImageControls.DataGridViewImageAndTextCell)
                StringaDesc = ""
                If FunzioniTabelle.LeggiDescrizioneContratto250(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, StringaDesc, Me.SIDOrganizzazione, Me.SIDContratto) Then
                    CellaRigaCorrenteIcona.Style.ForeColor = Color.Black
                    CellaRigaCorrenteIcona.Immagine = Me.Icone_internal.ImageListDinamica.Images(Me.Icone_internal.IMMAGINE_CONTRATTO)
                Else
                    CellaRigaCorrenteIcona.Style.ForeColor = Color.Red
                    CellaRigaCorrenteIcona.Immagine = Me.Icone_internal.ImageListDinamica.Images(Me.Icone_internal.IMMAGINE_CONTRATTO_VIETATO)
                End If
                CellaRigaCorrenteIcona.Testo = StringaDesc
                CellaRigaCorrenteIcona.Style.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            End If

            ' The priority belongs to the hardware's contract, so the same SIDPriorità can resolve
            ' differently under another SIDContratto.
            If Me.TabellaHardwareInterno(IndiceColonnaTabellaHardware.DESCRIZIONE_PRIORITA).SwMostraColonna Then
                CellaRigaCorrenteIcona = CType(Me.GrigliaDatiVB(Me.GrigliaDatiVB.Columns(UCase(Me.TabellaHardwareInterno(IndiceColonnaTabellaHardware.DESCRIZIONE_PRIORITA).NomeColonna)).Index, NumeroRiga), LanleRix.ImageControls.DataGridViewImageAndTextCell)
                StringaDesc = ""
                If FunzioniTabelle.LeggiDescrizionePriorità250(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, StringaDesc, Me.SIDOrganizzazione, Me.SIDContratto, Me.SIDPriorità) Then
                    CellaRigaCorrenteIcona.Style.ForeColor = Color.Black
                    CellaRigaCorrenteIcona.Immagine = Me.Icone_internal.ImageListDinamica.Images(Me.Icone_internal.IMMAGINE_PRIORITA)
                Else
                    CellaRigaCorrenteIcona.Style.ForeColor = Color.Red
                    CellaRigaCorrenteIcona.Immagine = Me.Icone_internal.ImageListDinamica.Images(Me.Icone_internal.IMMAGINE_PRIORITA_VIETATA)
                End If
                CellaRigaCorrenteIcona.Testo = StringaDesc
                CellaRigaCorrenteIcona.Style.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            End If

            ' Coverage follows the same contract-scoped rule as priority, with its own normal and
            ' "vietata" icons.
            If Me.TabellaHardwareInterno(IndiceColonnaTabellaHardware.DESCRIZIONE_COPERTURA).SwMostraColonna Then
                CellaRigaCorrenteIcona = CType(Me.GrigliaDatiVB(Me.GrigliaDatiVB.Columns(UCase(Me.TabellaHardwareInterno(IndiceColonnaTabellaHardware.DESCRIZIONE_COPERTURA).NomeColonna)).Index, NumeroRiga), LanleRix.ImageControls.DataGridViewImageAndTextCell)
                StringaDesc = ""
                If FunzioniTabelle.LeggiDescrizioneCopertura250(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, StringaDesc, Me.SIDOrganizzazione, Me.SIDContratto, Me.SIDCopertura) Then
                    CellaRigaCorrenteIcona.Style.ForeColor = Color.Black
                    CellaRigaCorrenteIcona.Immagine = Me.Icone_internal.ImageListDinamica.Images(Me.Icone_internal.IMMAGINE_COPERTURA)
                Else
                    CellaRigaCorrenteIcona.Style.ForeColor = Color.Red
                    CellaRigaCorrenteIcona.Immagine = Me.Icone_internal.ImageListDinamica.Images(Me.Icone_internal.IMMAGINE_COPERTURA_VIETATA)
                End If
                CellaRigaCorrenteIcona.Testo = StringaDesc
                CellaRigaCorrenteIcona.Style.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            End If

            ' The supplier lookup is keyed by organisation and SIDFornitore only.
            If Me.TabellaHardwareInterno(IndiceColonnaTabellaHardware.DESCRIZIONE_FORNITORE_ACQUISTO).SwMostraColonna Then
                CellaRigaCorrenteIcona = CType(Me.GrigliaDatiVB(Me.GrigliaDatiVB.Columns(UCase(Me.TabellaHardwareInterno(IndiceColonnaTabellaHardware.DESCRIZIONE_FORNITORE_ACQUISTO).NomeColonna)).Index, NumeroRiga), LanleRix.ImageControls.DataGridViewImageAndTextCell)
                StringaDesc = ""
                If FunzioniTabelle.LeggiDescrizioneFornitore(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, StringaDesc, Me.SIDOrganizzazione, Me.SIDFornitore) Then
                    CellaRigaCorrenteIcona.Style.ForeColor = Color.Black
                    CellaRigaCorrenteIcona.Immagine = Me.Icone_internal.ImageListDinamica.Images(Me.Icone_internal.IMMAGINE_FORNITORE)
                Else
                    CellaRigaCorrenteIcona.Style.ForeColor = Color.Red
                    CellaRigaCorrenteIcona.Immagine = Me.Icone_internal.ImageListDinamica.Images(Me.Icone_internal.IMMAGINE_FORNITORE_VIETATO)
                End If
                CellaRigaCorrenteIcona.Testo = StringaDesc
                CellaRigaCorrenteIcona.Style.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            End If

            ' The support group lookup is keyed by organisation and SIDGruppoSupporto; it is the
            ' last column that uses an icon.
            If Me.TabellaHardwareInterno(IndiceColonnaTabellaHardware.DESCRIZIONE_GRUPPO_SUPPORTO).SwMostraColonna Then
                CellaRigaCorrenteIcona = CType(Me.GrigliaDatiVB(Me.GrigliaDatiVB.Columns(UCase(Me.TabellaHardwareInterno(IndiceColonnaTabellaHardware.DESCRIZIONE_GRUPPO_SUPPORTO).NomeColonna)).Index, NumeroRiga), LanleRix.ImageControls.DataGridViewImageAndTextCell)
                StringaDesc = ""
                If FunzioniTabelle.LeggiDescrizioneGruppoSupporto250(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, StringaDesc, Me.SIDOrganizzazione, Me.SIDGruppoSupporto) Then
                    CellaRigaCorrenteIcona.Style.ForeColor = Color.Black
                    CellaRigaCorrenteIcona.Immagine = Me.Icone_internal.ImageListDinamica.Images(Me.Icone_internal.IMMAGINE_GRUPPOSUPPORTO)
                Else
                    CellaRigaCorrenteIcona.Style.ForeColor = Color.Red
                    CellaRigaCorrenteIcona.Immagine = Me.Icone_internal.ImageListDinamica.Images(Me.Icone_internal.IMMAGINE_GRUPPOSUPPORTO_VIETATO)
                End If
                CellaRigaCorrenteIcona.Testo = StringaDesc
                CellaRigaCorrenteIcona.Style.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            End If

            ' From here on the columns are plain cells whose Value is set straight from the loaded
            ' fields, with no lookup and no icon.
            If Me.TabellaHardwareInterno(IndiceColonnaTabellaHardware.NUMERO_BOLLA).SwMostraColonna Then
                CellaRigaCorrente = Me.GrigliaDatiVB(Me.GrigliaDatiVB.Columns(UCase(Me.TabellaHardwareInterno(IndiceColonnaTabellaHardware.NUMERO_BOLLA).NomeColonna)).Index, NumeroRiga)
                CellaRigaCorrente.Value = Me.NumeroBolla
            End If

            If Me.TabellaHardwareInterno(IndiceColonnaTabellaHardware.DATA_BOLLA).SwMostraColonna Then
                ' A DATA_DUMMY date is treated as "no date". The cell is then left untouched, so a
                ' value written by an earlier refresh stays visible.
                If Me.DataBolla <> DATA_DUMMY Then
                    CellaRigaCorrente = Me.GrigliaDatiVB(Me.GrigliaDatiVB.Columns(UCase(Me.TabellaHardwareInterno(IndiceColonnaTabellaHardware.DATA_BOLLA).NomeColonna)).Index, NumeroRiga)
                    CellaRigaCorrente.Value = Me.DataBolla
                End If
            End If

            If Me.TabellaHardwareInterno(IndiceColonnaTabellaHardware.DATA_DECORRENZA_GARANZIA).SwMostraColonna Then
                If Me.DataDecorrenzaGaranzia <> DATA_DUMMY Then
                    CellaRigaCorrente = Me.GrigliaDatiVB(Me.GrigliaDatiVB.Columns(UCase(Me.TabellaHardwareInterno(IndiceColonnaTabellaHardware.DATA_DECORRENZA_GARANZIA).NomeColonna)).Index, NumeroRiga)
                    CellaRigaCorrente.Value = Me.DataDecorrenzaGaranzia
                End If
            End If

            ' The month count is stored in the cell as the Byte read at ordinal 23.
            If Me.TabellaHardwareInterno(IndiceColonnaTabellaHardware.DURATA_GARANZIA_MESI).SwMostraColonna Then
                CellaRigaCorrente = Me.GrigliaDatiVB(Me.GrigliaDatiVB.Columns(UCase(Me.TabellaHardwareInterno(IndiceColonnaTabellaHardware.DURATA_GARANZIA_MESI).NomeColonna)).Index, NumeroRiga)
                CellaRigaCorrente.Value = Me.DurataGaranziaMesi
            End If

            ' Guarded by DataDecorrenzaGaranzia rather than by the expiry date itself. Without a
            ' warranty start date the expiry cell is neither written nor recoloured.
            If Me.TabellaHardwareInterno(IndiceColonnaTabellaHardware.DATA_SCADENZA_GARANZIA).SwMostraColonna Then
                If Me.DataDecorrenzaGaranzia <> DATA_DUMMY Then
                    CellaRigaCorrente = Me.GrigliaDatiVB(Me.GrigliaDatiVB.Columns(UCase(Me.TabellaHardwareInterno(IndiceColonnaTabellaHardware.DATA_SCADENZA_GARANZIA).NomeColonna)).Index, NumeroRiga)
                    CellaRigaCorrente.Value = Me.DataScadenzaGaranzia
                    ' Expired means strictly earlier than Today, which is midnight of the current
                    ' day. An expiry equal to today is still shown in black, and one earlier than
                    ' today turns red and bold.
                    If Me.DataScadenzaGaranzia < Today Then
                        CellaRigaCorrente.Style.ForeColor = Color.Red
                        CellaRigaCorrente.Style.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Bold)
                    Else
                        ' Both colour branches set colour and font, so a warranty that has moved
                        ' from expired to valid loses the red bold on the next refresh.
                        CellaRigaCorrente.Style.ForeColor = Color.Black
                        CellaRigaCorrente.Style.Font = New Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                    End If
                End If
            End If

            If Me.TabellaHardwareInterno(IndiceColonnaTabellaHardware.DESCRIZIONE_HARDWARE).SwMostraColonna Then
                CellaRigaCorrente = Me.GrigliaDatiVB(Me.GrigliaDatiVB.Columns(UCase(Me.TabellaHardwareInterno(IndiceColonnaTabellaHardware.DESCRIZIONE_HARDWARE).NomeColonna)).Index, NumeroRiga)
                CellaRigaCorrente.Value = Me.DescrizioneHardware
            End If

            ' Skipped when the column was NULL, because the read above replaced NULL with
            ' DATA_DUMMY.
            If Me.TabellaHardwareInterno(IndiceColonnaTabellaHardware.DATA_ULTIMO_AGGIORNAMENTO_AUTOMATICO).SwMostraColonna Then
                If Me.DataUltimoAggiornamentoAutomatico <> DATA_DUMMY Then
                    CellaRigaCorrente = Me.GrigliaDatiVB(Me.GrigliaDatiVB.Columns(UCase(Me.TabellaHardwareInterno(IndiceColonnaTabellaHardware.DATA_ULTIMO_AGGIORNAMENTO_AUTOMATICO).NomeColonna)).Index, NumeroRiga)
                    CellaRigaCorrente.Value = Me.DataUltimoAggiornamentoAutomatico
                End If
            End If

            ' Boolean values go into the cell as they are; how they are displayed depends on the
            ' column's cell type.
            If Me.TabellaHardwareInterno(IndiceColonnaTabellaHardware.ATTIVA_AGGIORNAMENTO_AUTOMATICO).SwMostraColonna Then
                CellaRigaCorrente = Me.GrigliaDatiVB(Me.GrigliaDatiVB.Columns(UCase(Me.TabellaHardwareInterno(IndiceColonnaTabellaHardware.ATTIVA_AGGIORNAMENTO_AUTOMATICO).NomeColonna)).Index, NumeroRiga)
                CellaRigaCorrente.Value = Me.AttivaAggiornamentoAutomatico
            End If

            If Me.TabellaHardwareInterno(IndiceColonnaTabellaHardware.ATTIVA_ASSISTENZA).SwMostraColonna Then
                CellaRigaCorrente = Me.GrigliaDatiVB(Me.GrigliaDatiVB.Columns(UCase(Me.TabellaHardwareInterno(IndiceColonnaTabellaHardware.ATTIVA_ASSISTENZA).NomeColonna)).Index, NumeroRiga)
                CellaRigaCorrente.Value = Me.AttivaAssistenzaHardware
            End If

            If Me.TabellaHardwareInterno(IndiceColonnaTabellaHardware.NOME_NETBIOS).SwMostraColonna Then
                CellaRigaCorrente = Me.GrigliaDatiVB(Me.GrigliaDatiVB.Columns(UCase(Me.TabellaHardwareInterno(IndiceColonnaTabellaHardware.NOME_NETBIOS).NomeColonna)).Index, NumeroRiga)
                CellaRigaCorrente.Value = Me.NomeNetBIOS
            End If

            ' Uses the same DATA_DUMMY rule as the other optional dates, which covers a NULL
            ' last-login value.
            If Me.TabellaHardwareInterno(IndiceColonnaTabellaHardware.DATA_ULTIMA_LOGIN).SwMostraColonna Then
                If Me.DataUltimaLogin <> DATA_DUMMY Then
                    CellaRigaCorrente = Me.GrigliaDatiVB(Me.GrigliaDatiVB.Columns(UCase(Me.TabellaHardwareInterno(IndiceColonnaTabellaHardware.DATA_ULTIMA_LOGIN).NomeColonna)).Index, NumeroRiga)
                    CellaRigaCorrente.Value = Me.DataUltimaLogin
                End If
            End If

            If Me.TabellaHardwareInterno(IndiceColonnaTabellaHardware.LOGIN_UTENTE).SwMostraColonna Then
                CellaRigaCorrente = Me.GrigliaDatiVB(Me.GrigliaDatiVB.Columns(UCase(Me.TabellaHardwareInterno(IndiceColonnaTabellaHardware.LOGIN_UTENTE).NomeColonna)).Index, NumeroRiga)
                CellaRigaCorrente.Value = Me.LoginUtente
            End If

            If Me.TabellaHardwareInterno(IndiceColonnaTabellaHardware.NOME_UTENTE).SwMostraColonna Then
                CellaRigaCorrente = Me.GrigliaDatiVB(Me.GrigliaDatiVB.Columns(UCase(Me.TabellaHardwareInterno(IndiceColonnaTabellaHardware.NOME_UTENTE).NomeColonna)).Index, NumeroRiga)
                CellaRigaCorrente.Value = Me.NomeUtente
            End If

            If Me.TabellaHardwareInterno(IndiceColonnaTabellaHardware.DOMINIO_WORKGROUP).SwMostraColonna Then
                CellaRigaCorrente = Me.GrigliaDatiVB(Me.GrigliaDatiVB.Columns(UCase(Me.TabellaHardwareInterno(IndiceColonnaTabellaHardware.DOMINIO_WORKGROUP).NomeColonna)).Index, NumeroRiga)
                CellaRigaCorrente.Value = Me.DominioWorkgroup
            End If

            If Me.TabellaHardwareInterno(IndiceColonnaTabellaHardware.NOME_SISTEMA_OPERATIVO).SwMostraColonna Then
                CellaRigaCorrente = Me.GrigliaDatiVB(Me.GrigliaDatiVB.Columns(UCase(Me.TabellaHardwareInterno(IndiceColonnaTabellaHardware.NOME_SISTEMA_OPERATIVO).NomeColonna)).Index, NumeroRiga)
                CellaRigaCorrente.Value = Me.NomeSistemaOperativo
            End If

            If Me.TabellaHardwareInterno(IndiceColonnaTabellaHardware.VERSIONE_SISTEMA_OPERATIVO).SwMostraColonna Then
                CellaRigaCorrente = Me.GrigliaDatiVB(Me.GrigliaDatiVB.Columns(UCase(Me.TabellaHardwareInterno(IndiceColonnaTabellaHardware.VERSIONE_SISTEMA_OPERATIVO).NomeColonna)).Index, NumeroRiga)
                CellaRigaCorrente.Value = Me.VersioneSistemaOperativo
            End If

            If Me.TabellaHardwareInterno(IndiceColonnaTabellaHardware.SERVICE_PACK_SISTEMA_OPERATIVO).SwMostraColonna Then
                CellaRigaCorrente = Me.GrigliaDatiVB(Me.GrigliaDatiVB.Columns(UCase(Me.TabellaHardwareInterno(IndiceColonnaTabellaHardware.SERVICE_PACK_SISTEMA_OPERATIVO).NomeColonna)).Index, NumeroRiga)
                CellaRigaCorrente.Value = Me.ServicePackSistemaOperativo
            End If

            If Me.TabellaHardwareInterno(IndiceColonnaTabellaHardware.LINGUA_SISTEMA_OPERATIVO).SwMostraColonna Then
                CellaRigaCorrente = Me.GrigliaDatiVB(Me.GrigliaDatiVB.Columns(UCase(Me.TabellaHardwareInterno(IndiceColonnaTabellaHardware.LINGUA_SISTEMA_OPERATIVO).NomeColonna)).Index, NumeroRiga)
                CellaRigaCorrente.Value = Me.LinguaSistemaOperativo
            End If

            ' The raw Int64 value is stored; any unit or formatting comes from the column, not
            ' from this method.
            If Me.TabellaHardwareInterno(IndiceColonnaTabellaHardware.RAM).SwMostraColonna Then
                CellaRigaCorrente = Me.GrigliaDatiVB(Me.GrigliaDatiVB.Columns(UCase(Me.TabellaHardwareInterno(IndiceColonnaTabellaHardware.RAM).NomeColonna)).Index, NumeroRiga)
                CellaRigaCorrente.Value = Me.RAM
            End If

            If Me.TabellaHardwareInterno(IndiceColonnaTabellaHardware.TIPO_CPU).SwMostraColonna Then
                CellaRigaCorrente = Me.GrigliaDatiVB(Me.GrigliaDatiVB.Columns(UCase(Me.TabellaHardwareInterno(IndiceColonnaTabellaHardware.TIPO_CPU).NomeColonna)).Index, NumeroRiga)
                CellaRigaCorrente.Value = Me.TipoCPU
            End If

            If Me.TabellaHardwareInterno(IndiceColonnaTabellaHardware.NUMERO_CPU).SwMostraColonna Then
                CellaRigaCorrente = Me.GrigliaDatiVB(Me.GrigliaDatiVB.Columns(UCase(Me.TabellaHardwareInterno(IndiceColonnaTabellaHardware.NUMERO_CPU).NomeColonna)).Index, NumeroRiga)
                CellaRigaCorrente.Value = Me.NumeroCPU
            End If

            If Me.TabellaHardwareInterno(IndiceColonnaTabellaHardware.VELOCITA_CPU).SwMostraColonna Then
                CellaRigaCorrente = Me.GrigliaDatiVB(Me.GrigliaDatiVB.Columns(UCase(Me.TabellaHardwareInterno(IndiceColonnaTabellaHardware.VELOCITA_CPU).NomeColonna)).Index, NumeroRiga)
                CellaRigaCorrente.Value = Me.VelocitàCPU
            End If

            ' Columns whose index is named DEPRECATO_ are still filled whenever they are marked
            ' visible.
            If Me.TabellaHardwareInterno(IndiceColonnaTabellaHardware.DEPRECATO_INDIRIZZO_MAC).SwMostraColonna Then
                CellaRigaCorrente = Me.GrigliaDatiVB(Me.GrigliaDatiVB.Columns(UCase(Me.TabellaHardwareInterno(IndiceColonnaTabellaHardware.DEPRECATO_INDIRIZZO_MAC).NomeColonna)).Index, NumeroRiga)
                CellaRigaCorrente.Value = Me.IndirizzoMAC
            End If

            If Me.TabellaHardwareInterno(IndiceColonnaTabellaHardware.DEPRECATO_INDIRIZZO_IPV4).SwMostraColonna Then
                CellaRigaCorrente = Me.GrigliaDatiVB(Me.GrigliaDatiVB.Columns(UCase(Me.TabellaHardwareInterno(IndiceColonnaTabellaHardware.DEPRECATO_INDIRIZZO_IPV4).NomeColonna)).Index, NumeroRiga)
                CellaRigaCorrente.Value = Me.IndirizzoIPv4
            End If

            If Me.TabellaHardwareInterno(IndiceColonnaTabellaHardware.MATRICOLA).SwMostraColonna Then
                CellaRigaCorrente = Me.GrigliaDatiVB(Me.GrigliaDatiVB.Columns(UCase(Me.TabellaHardwareInterno(IndiceColonnaTabellaHardware.MATRICOLA).NomeColonna)).Index, NumeroRiga)
                CellaRigaCorrente.Value = Me.Matricola
            End If

            If Me.TabellaHardwareInterno(IndiceColonnaTabellaHardware.SERIAL_NUMBER).SwMostraColonna Then
                CellaRigaCorrente = Me.GrigliaDatiVB(Me.GrigliaDatiVB.Columns(UCase(Me.TabellaHardwareInterno(IndiceColonnaTabellaHardware.SERIAL_NUMBER).NomeColonna)).Index, NumeroRiga)
                CellaRigaCorrente.Value = Me.SerialNumber
            End If

            If Me.TabellaHardwareInterno(IndiceColonnaTabellaHardware.VERSIONE_BIOS).SwMostraColonna Then
                CellaRigaCorrente = Me.GrigliaDatiVB(Me.GrigliaDatiVB.Columns(UCase(Me.TabellaHardwareInterno(IndiceColonnaTabellaHardware.VERSIONE_BIOS).NomeColonna)).Index, NumeroRiga)
                CellaRigaCorrente.Value = Me.VersioneBIOS
            End If

            ' Any stored DataBIOS except DATA_DUMMY is written; this column had no NULL fallback
            ' when it was read.
            If Me.TabellaHardwareInterno(IndiceColonnaTabellaHardware.DATA_BIOS).SwMostraColonna Then
                If Me.DataBIOS <> DATA_DUMMY Then
                    CellaRigaCorrente = Me.GrigliaDatiVB(Me.GrigliaDatiVB.Columns(UCase(Me.TabellaHardwareInterno(IndiceColonnaTabellaHardware.DATA_BIOS).NomeColonna)).Index, NumeroRiga)
                    CellaRigaCorrente.Value = Me.DataBIOS
                End If
            End If

            If Me.TabellaHardwareInterno(IndiceColonnaTabellaHardware.PASSWORD_BIOS).SwMostraColonna Then
                CellaRigaCorrente = Me.GrigliaDatiVB(Me.GrigliaDatiVB.Columns(UCase(Me.TabellaHardwareInterno(IndiceColonnaTabellaHardware.PASSWORD_BIOS).NomeColonna)).Index, NumeroRiga)
                CellaRigaCorrente.Value = Me.PasswordBIOS
            End If

            ' May show the fallback text set when suser_sname returned NULL.
            If Me.TabellaHardwareInterno(IndiceColonnaTabellaHardware.LOGIN_OPERATORE_MODIFICA).SwMostraColonna Then
                CellaRigaCorrente = Me.GrigliaDatiVB(Me.GrigliaDatiVB.Columns(UCase(Me.TabellaHardwareInterno(IndiceColonnaTabellaHardware.LOGIN_OPERATORE_MODIFICA).NomeColonna)).Index, NumeroRiga)
                CellaRigaCorrente.Value = Me.LoginOperatoreModifica
            End If

            ' DataModifica is written unless it equals DATA_DUMMY.
            If Me.TabellaHardwareInterno(IndiceColonnaTabellaHardware.DATA_MODIFICA).SwMostraColonna Then
                If Me.DataModifica <> DATA_DUMMY Then
                    CellaRigaCorrente = Me.GrigliaDatiVB(Me.GrigliaDatiVB.Columns(UCase(Me.TabellaHardwareInterno(IndiceColonnaTabellaHardware.DATA_MODIFICA).NomeColonna)).Index, NumeroRiga)
                    CellaRigaCorrente.Value = Me.DataModifica
                End If
            End If

            ' Unlike every other text field, the note goes through
            ' ModuloFunzioniStringa.NormalizzaCampoFreeText before it reaches the cell.
            If Me.TabellaHardwareInterno(IndiceColonnaTabellaHardware.NOTE).SwMostraColonna Then
                CellaRigaCorrente = Me.GrigliaDatiVB(Me.GrigliaDatiVB.Columns(UCase(Me.TabellaHardwareInterno(IndiceColonnaTabellaHardware.NOTE).NomeColonna)).Index, NumeroRiga)
                CellaRigaCorrente.Value = ModuloFunzioniStringa.NormalizzaCampoFreeText(Me.Note)
            End If

        End If

    End Sub

End Class
