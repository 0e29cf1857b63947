' Refreshes a single row of the hardware grid from SQL Server. One parameterised query reads the
' device record, its workstation location and its audit data into form-level fields, and then each
' visible column's cell is rewritten from those fields. The row's Tag supplies the device key, and
' the select list fixes a positional order that the reader follows ordinal by ordinal. The column
' table TabellaHardwareInterno decides which cells are touched and under which grid column name.
' Description columns are not filled from the main query: each calls its own Leggi* lookup with
' the device's hierarchical keys and picks text, icon and colour from the result, while plain
' columns copy the field values. The fields stay set after the method returns, so code that reads
' SIDArea, SIDPostazione and the others after the call sees the refreshed device.
Imports LanleRix.StoredProcedures
Imports LanleRix.FunzioniGestioneAccount
Imports System.Math
Imports LanleRix.Forms
Imports LanleRix.ImageControls
Imports LanleRix.ModuliStampa
Imports LanleRix.Struttura
Imports LanleRix.ConnessioneSSO
Imports System.Linq
Imports LanleRix.IconeHardware
Imports LanleRix.Interfaccia
Imports LanleRix.ConfigurazioneConnettore.Configurazione
Imports LanleRixCon.MetodiRemoti
Imports BrariDex.MetodiRemoti
Imports Microsoft.VisualBasic.FileIO
Imports LanleRix.ModuliComuni

Partial Public Class FormElencoHardwareEreditato300
    Inherits FormElencoHardwareEreditatoGenerico

    ''' <summary>
    ''' Refreshes one row of GrigliaDatiVB from the database. A row index outside 0..Rows.Count-1
    ''' does nothing. The data lands in form-level fields (SIDHardware, SIDArea, DataBolla and so
    ''' on), so after the call those fields describe this device. They keep their earlier values
    ''' when the connection, the query or the row lookup fails. Only columns whose SwMostraColonna
    ''' is True are touched. A hidden column, or a date skipped because of DATA_DUMMY, keeps its
    ''' previous content.
    ''' </summary>
    Public Sub AggiornaRigaTabellaHardware(ByVal NumeroRiga As Integer)

        'Leggo le nuove proprietà dell'hardware
        Dim Connessione300 As SqlClient.SqlConnection
        ' The command is built on the connection once it is open. Its CommandTimeout is not set
        ' here, so SqlCommand's default of 30 seconds applies to the query.
        Dim Comando300 As SqlClient.SqlCommand
        ' Assigned only when ExecuteReader succeeds and set back to Nothing once it is closed, so
        ' outside that window it holds no reader.
        Dim Lettore300 As SqlClient.SqlDataReader = Nothing
        ' The open failure and the query failure are tracked apart. The first leads to an
        ' immediate return before any SQL is built. The second lets the reader be skipped and the
        ' connection be closed before the method returns.
        Dim ErroreSQL300 As Boolean
        Dim ErroreLettura300 As Boolean
        ' Holds the complete select text, built only from fixed fragments. The device key never
        ' enters this string and travels as a parameter.
        Dim SQL300 As String

        ' This SP instance takes the form's connection timeout and is used here only to build the
        ' connection string from the server and database names.
        Dim SP As New SP(ConnectionTimeOut_internal)
        ' Cella serves the plain value columns and CellaImmaginerTesto the icon-and-text columns.
        ' Each is reassigned at the start of every column block, so no block depends on the cell
        ' of the block before it.
        Dim Cella As DataGridViewCell
        Dim CellaImmaginerTesto As DataGridViewImageAndTextCell
        ' Reset to False on every call, so a workstation never inherits the container state of a
        ' previously refreshed row.
        Dim FlagCentroServizio As Boolean = False
        ' Shared output buffer for every Leggi* lookup below.
        Dim Sorgente As String = ""

        ' Grid rows are 0-based. With 10 rows, indexes 0 to 9 are refreshed, while -1 and 10 both
        ' fall through. The method then does nothing at all: no database call and no field change.
        If NumeroRiga >= 0 And NumeroRiga < GrigliaDatiVB.Rows.Count Then

            ' Every grid row's Tag must hold a PuntatoreOggettoHardware. With a Nothing Tag, the
            ' next line throws.
            Dim Puntatore As PuntatoreOggettoHardware = CType(GrigliaDatiVB.Rows(NumeroRiga).Tag, PuntatoreOggettoHardware)

            ' Seeds the key used as the query parameter. SIDOrganizzazione is overwritten from
            ' ordinal 0 when the row is found.
            SIDHardware = Puntatore.SIDHardware
            ' When the query returns no row, this value from the Tag is the organisation that
            ' every description lookup below receives.
            SIDOrganizzazione = Puntatore.SIDOrganizzazione

            ' A new connection is created on each call, so refreshing many rows one after another
            ' opens and closes one connection per row for the main query.
            Connessione300 = New SqlClient.SqlConnection(SP.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
            ErroreSQL300 = False
            Try
                ' If opening fails, the method ends from inside the Catch. The message is kept
                ' only in a local variable, no message box is shown and no field or cell changes.
                Connessione300.Open()
            Catch Errore As Exception
                ErroreSQL300 = True
                Dim Volata As String
                Volata = Errore.Message
                Exit Sub
            End Try
            ' When the connection cannot be opened, the query and the cell refresh below are both
            ' skipped, so the row keeps its current cells.
            If ErroreSQL300 = False Then

                ' The reader below reads every column by ordinal, from 0 to 60, so this select
                ' list is a positional contract. Inserting, removing or reordering a column shifts
                ' every index after it. A typed getter that then lands on a column of another SQL
                ' type throws InvalidCastException, and one that lands on a NULL throws
                ' SqlNullValueException.
                SQL300 = "Select Hardware.SIDOrganizzazione, Organizzazioni.DescrizioneOrganizzazione, "
                ' Ordinals 2 to 6 come from the joined Postazioni row, so the area, site,
                ' building, floor and room read for the device are those of its current
                ' workstation.
                SQL300 = SQL300 + " Postazioni.SIDArea, Postazioni.SIDSito,"
                SQL300 = SQL300 + " Postazioni.SIDBuilding, Postazioni.SIDPiano, Postazioni.SIDRoom,"
                ' Ordinal 7 is the workstation key stored on the device, and ordinal 8 the device
                ' key, which is read back into SIDHardware.
                SQL300 = SQL300 + " Hardware.SIDPostazione, Hardware.SIDHardware,"

                ' Ordinals 9 to 11 are the classification keys. The type key at 9 also selects the
                ' dynamic icon used by the extended description, type, producer and model columns.
                SQL300 = SQL300 + " Hardware.SIDTipoHardware, Hardware.SIDProduttoreHardware, Hardware.SIDModelloHardware,"

                ' Ordinals 12 to 14 are the three cost-centre levels. The lookups below receive
                ' them as a chain, each level under its parent.
                SQL300 = SQL300 + " Hardware.SIDCentroCosto, Hardware.SIDCentroSubCosto, Hardware.SIDCentroSubSubCosto,"
                ' Ordinals 15 to 17 are contract, priority and coverage. Priority and coverage are
                ' later looked up inside the contract.
                SQL300 = SQL300 + " Hardware.SIDContratto, Hardware.SIDPriorità, Hardware.SIDCopertura,"
                ' Ordinals 18 and 19, supplier and support group, are later looked up by
                ' organisation alone.
                SQL300 = SQL300 + " Hardware.SIDFornitore, Hardware.SIDGruppoSupporto,"

                ' Ordinals 20 to 22 are the delivery note number, its date and the warranty start
                ' date. The two dates are read without a NULL guard.
                SQL300 = SQL300 + " Hardware.NumeroBolla, Hardware.DataBolla, Hardware.DataDecorrenzaGaranzia,"
                ' Ordinal 23 must stay tinyint for GetByte. Ordinal 24 is the free description
                ' shown in the plain description column.
                SQL300 = SQL300 + " Hardware.DurataGaranziaMesi, Hardware.DescrizioneHardware,"

                ' Ordinal 25 is one of the four reads that accept NULL.
                SQL300 = SQL300 + " Hardware.DataUltimoAggiornamentoAutomatico, "
                ' Ordinals 26 and 27 are read with GetBoolean, so both must be bit columns in the
                ' database.
                SQL300 = SQL300 + " Hardware.AttivaAggiornamentoAutomatico, Hardware.AttivaAssistenzaHardware,"
                ' Ordinal 29, the last login date, accepts NULL. Ordinals 28 and 30 are plain
                ' strings that must not be NULL.
                SQL300 = SQL300 + " Hardware.NomeNetBIOS, Hardware.DataUltimaLogin, Hardware.LoginUtente,"
                SQL300 = SQL300 + " Hardware.NomeUtente, Hardware.DominioWorkgroup, Hardware.NomeSistemaOperativo,"
                SQL300 = SQL300 + " Hardware.VersioneSistemaOperativo, Hardware.ServicePackSistemaOperativo,"
                ' Ordinal 37 is read with GetInt64 and must be bigint. The value reaches the cell
                ' as stored, with no unit conversion in this method.
                SQL300 = SQL300 + " Hardware.LinguaSistemaOperativo, Hardware.RAM, Hardware.TipoCPU,"
                ' Ordinal 39 is tinyint and ordinal 40 smallint. Both have narrow typed getters,
                ' so changing either column's type in the database breaks the read with an
                ' InvalidCastException.
                SQL300 = SQL300 + " Hardware.NumeroCPU, Hardware.VelocitàCPU, Hardware.IndirizzoMAC, Hardware.IndirizzoIPv4, Hardware.IndirizzoIPv6,"
                ' Ordinals 44 to 47. The BIOS date at 47 is read without a NULL guard.
                SQL300 = SQL300 + " Hardware.Matricola, Hardware.SerialNumber, Hardware.VersioneBIOS, Hardware.DataBIOS,"
                ' Ordinals 48 and 49. Note is the only string that is later passed through
                ' NormalizzaCampoFreeText before display.
                SQL300 = SQL300 + " Hardware.PasswordBIOS, Hardware.Note,"
                ' suser_sname returns NULL when the stored SID no longer resolves to a login. The
                ' read at ordinal 50 is therefore wrapped in a Try that substitutes a placeholder.
                SQL300 = SQL300 + " suser_sname(Hardware.SIDOperatoreModifica),"
                ' The warranty expiry is computed on the server by this function and lands at
                ' ordinal 52, read into DataScadenzaGaranzia. It is not derived here from the
                ' start date and the duration in months.
                SQL300 = SQL300 + " Hardware.DataModifica, dbo.FNWarrantyExpiration(Hardware.SIDOrganizzazione, Hardware.SIDHardware),"
                ' Ordinals 53 to 56 are the detected counterparts that are later compared with the
                ' registered serial numbers and UUID. Ordinals 55 and 56 are read with GetGuid, so
                ' they must be uniqueidentifier.
                SQL300 = SQL300 + " Hardware.MatricolaRilevata, Hardware.SerialNumberRilevato, Hardware.UUID, Hardware.UUIDRilevato,"
                ' Ordinals 57 and 58 are the detected producer and model texts. They are shown as
                ' they are and never compared.
                SQL300 = SQL300 + " Hardware.DescrizioneProduttoreRilevata, Hardware.DescrizioneModelloRilevata,"
                ' The last item has no trailing comma, which keeps the select list valid before
                ' the from clause. A column appended here needs a comma after this item and its
                ' own GetXxx at ordinal 61.
                SQL300 = SQL300 + " suser_sname(Hardware.SIDOperatoreCreazione), Hardware.DataCreazione"
                ' Every fragment begins with a space, so concatenation never joins two tokens. A
                ' fragment without it would, for example, glue the last column name to the word
                ' from.
                SQL300 = SQL300 + " from Hardware"
                ' Both joins are inner joins. Postazioni is matched on organisation and
                ' workstation together. A device without a matching organisation row, or whose
                ' workstation belongs to another organisation, returns no row at all. HasRows is
                ' then False and every field keeps its previous value.
                SQL300 = SQL300 + " inner join Organizzazioni"
                ' Organisations is matched on the organisation key alone, which supplies the
                ' description at ordinal 1.
                SQL300 = SQL300 + "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                SQL300 = SQL300 + " inner join Postazioni"
                ' The parentheses group the two join conditions, and both must hold for the
                ' workstation row to match.
                SQL300 = SQL300 + "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                SQL300 = SQL300 + "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"
                ' The filter is on SIDHardware alone, and the organisation comes from the row
                ' itself.
                SQL300 = SQL300 + " where SIDHardware = @SIDHardware"

                ' The command text is complete at this point. The only variable part is the
                ' parameter added next.
                Comando300 = New SqlClient.SqlCommand(SQL300, Connessione300)
                ' Passing the Guid as a parameter sends it as uniqueidentifier, with no string
                ' formatting or concatenation into the SQL text.
                Comando300.Parameters.AddWithValue("@SIDHardware", SIDHardware)
                ErroreLettura300 = False
                ' Exit Try in the Catch only leaves the handler. The flag set there is what skips
                ' the reads and, after the connection is closed, makes the method return.
                Try
                    Lettore300 = Comando300.ExecuteReader()
                Catch Errore As Exception
                    ErroreLettura300 = True
                    Dim Volata As String
                    Volata = Errore.Message
                    Exit Try
                End Try
                ' When ExecuteReader fails, no field is read and the reader stays Nothing.
                If ErroreLettura300 = False Then
                    ' Inside the With block every typed getter addresses this reader directly by
                    ' ordinal.
                    With Lettore300
                        ' Only the first row is consumed. With no row, nothing is assigned, and
                        ' the cells below are still written from whatever the form fields already
                        ' held.
                        If .HasRows = True Then
                            ' HasRows is checked first, so this Read always lands on the first
                            ' row. A second row for the same key would be ignored.
                            .Read()
                            ' Typed getters need the exact SQL type: GetByte needs tinyint (23,
                            ' 39), GetInt16 needs smallint (40) and GetInt64 needs bigint (37).
                            ' They also throw on NULL. So every ordinal read outside a Try must be
                            ' NOT NULL in the database. Only 25, 29, 50 and 59 tolerate NULL here.
                            SIDOrganizzazione = .GetGuid(0)
                            ' Trim removes leading and trailing spaces, so padded text such as "
                            ' Sede  " is stored as "Sede". Every string field in this block is
                            ' trimmed the same way.
                            DescrizioneOrganizzazione = Trim(.GetString(1))
                            ' Area through room form the chain of keys that the location lookups
                            ' below receive.
                            SIDArea = .GetGuid(2)
                            SIDSito = .GetGuid(3)
                            SIDBuilding = .GetGuid(4)
                            SIDPiano = .GetGuid(5)
                            SIDRoom = .GetGuid(6)
                            SIDPostazione = .GetGuid(7)
                            ' Reassigned from the result. Since the filter is on SIDHardware, it
                            ' equals the parameter that was sent.
                            SIDHardware = .GetGuid(8)
                            SIDTipoHardware = .GetGuid(9)
                            SIDProduttoreHardware = .GetGuid(10)
                            SIDModelloHardware = .GetGuid(11)
                            SIDCentroCosto = .GetGuid(12)
                            SIDCentroSubCosto = .GetGuid(13)
                            SIDCentroSubSubCosto = .GetGuid(14)
                            SIDContratto = .GetGuid(15)
                            SIDPriorità = .GetGuid(16)
                            SIDCopertura = .GetGuid(17)
                            SIDFornitore = .GetGuid(18)
                            SIDGruppoSupporto = .GetGuid(19)
                            NumeroBolla = Trim(.GetString(20))
                            DataBolla = .GetDateTime(21)
                            DataDecorrenzaGaranzia = .GetDateTime(22)
                            DurataGaranziaMesi = .GetByte(23)
                            DescrizioneHardware = Trim(.GetString(24))
                            ' A NULL last automatic update becomes DATA_DUMMY, which later
                            ' suppresses the cell instead of showing a date.
                            Try
                                DataUltimoAggiornamentoAutomatico = .GetDateTime(25)
                            Catch Errore As Exception
                                DataUltimoAggiornamentoAutomatico = DATA_DUMMY
                                Exit Try
                            End Try
                            ' A bit column read as Boolean. The cell later receives True or False
                            ' unchanged.
                            AttivaAggiornamentoAutomatico = .GetBoolean(26)
                            AttivaAssistenzaHardware = .GetBoolean(27)
                            NomeNetBIOS = Trim(.GetString(28))
                            ' A NULL last login is handled the same way: DATA_DUMMY keeps the
                            ' login date cell untouched.
                            Try
                                DataUltimaLogin = .GetDateTime(29)
                            Catch Errore As Exception
                                DataUltimaLogin = DATA_DUMMY
                                Exit Try
                            End Try
                            LoginUtente = Trim(.GetString(30))
                            NomeUtente = Trim(.GetString(31))
                            DominioWorkgroup = Trim(.GetString(32))
                            NomeSistemaOperativo = Trim(.GetString(33))
                            VersioneSistemaOperativo = Trim(.GetString(34))
                            ServicePackSistemaOperativo = Trim(.GetString(35))
                            LinguaSistemaOperativo = Trim(.GetString(36))
                            ' RAM keeps the full 64-bit value exactly as stored.
                            RAM = .GetInt64(37)
                            TipoCPU = Trim(.GetString(38))
                            NumeroCPU = .GetByte(39)
                            ' A smallint holds -32768 to 32767, which bounds the CPU speed value
                            ' shown later.
                            VelocitàCPU = .GetInt16(40)
                            IndirizzoMAC = Trim(.GetString(41))
                            IndirizzoIPv4 = Trim(.GetString(42))
                            IndirizzoIPv6 = Trim(.GetString(43))
                            Matricola = Trim(.GetString(44))
                            SerialNumber = Trim(.GetString(45))
                            VersioneBIOS = Trim(.GetString(46))
                            DataBIOS = .GetDateTime(47)
                            PasswordBIOS = Trim(.GetString(48))
                            Note = Trim(.GetString(49))
                            ' A modifying operator whose SID no longer resolves is shown as the
                            ' fixed placeholder text.
                            Try
                                LoginOperatoreModifica = Trim(.GetString(50))
                            Catch Errore As Exception
                                LoginOperatoreModifica = "---\---"
                                Exit Try
                            End Try
                            ' The modification date has no NULL guard here, although its cell
                            ' block below still compares it with DATA_DUMMY.
                            DataModifica = .GetDateTime(51)
                            ' Like the other unguarded dates, a NULL returned by the function
                            ' would not be caught here.
                            DataScadenzaGaranzia = .GetDateTime(52)
                            MatricolaRilevata = Trim(.GetString(53))
                            SerialNumberRilevato = Trim(.GetString(54))
                            ' Below, GUID_NULLO in either UUID field means no UUID, and the two
                            ' values are compared to set the yellow mismatch colour.
                            UUID = .GetGuid(55)
                            UUIDRilevato = .GetGuid(56)
                            DescrizioneProduttoreRilevata = Trim(.GetString(57))
                            DescrizioneModelloRilevata = Trim(.GetString(58))
                            ' Same placeholder for a creating operator whose SID no longer
                            ' resolves.
                            Try
                                LoginOperatoreCreazione = Trim(.GetString(59))
                            Catch Errore As Exception
                                LoginOperatoreCreazione = "---\---"
                                Exit Try
                            End Try
                            ' Unlike the other dates, the creation date is later compared with
                            ' SqlDateTime.MinValue rather than with DATA_DUMMY.
                            DataCreazione = .GetDateTime(60)
                        End If
                    End With
                    ' The reader is closed before the connection, which cannot run another command
                    ' while a reader is open on it.
                    Lettore300.Close()
                    ' Cleared after Close, so no closed reader stays referenced.
                    Lettore300 = Nothing
                End If
                ' Reached both on success and on query failure, so the connection is closed before
                ' the early return that follows.
                Connessione300.Close()
                ' Only a failed query returns here. Every cell of the row keeps what it showed
                ' before the call.
                If ErroreLettura300 Then Exit Sub

            End If

            ' Every block below follows the same pattern. The grid column is found by the
            ' upper-cased NomeColonna, so the grid's column names must match that upper-case form.
            ' A missing name makes Columns(...) return Nothing, and .Index then throws.
            ' Description columns must hold DataGridViewImageAndTextCell, or the CType fails.
            If TabellaHardwareInterno(IndiceColonnaTabellaHardware.DESCRIZIONE_ORGANIZZAZIONE).SwMostraColonna = True Then
                ' DataGridView.Item takes the column index first and the row index second, which
                ' is why the column is resolved by name before NumeroRiga is used.
                CellaImmaginerTesto = CType(GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase(TabellaHardwareInterno(IndiceColonnaTabellaHardware.DESCRIZIONE_ORGANIZZAZIONE).NomeColonna)).Index, NumeroRiga), ImageControls.DataGridViewImageAndTextCell)
                ' The organisation cell always gets the static organisation icon. Its text is the
                ' trimmed description from ordinal 1, with no lookup and no change of colour or
                ' font.
                CellaImmaginerTesto.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_ORGANIZZAZIONE)
                CellaImmaginerTesto.Testo = DescrizioneOrganizzazione
            End If
            If TabellaHardwareInterno(IndiceColonnaTabellaHardware.DESCRIZIONE_AREA).SwMostraColonna = True Then
                CellaImmaginerTesto = CType(GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase(TabellaHardwareInterno(IndiceColonnaTabellaHardware.DESCRIZIONE_AREA).NomeColonna)).Index, NumeroRiga), ImageControls.DataGridViewImageAndTextCell)
                ' The system area marks a device that has no real location. The CARICO workstation
                ' shows the Carico text in bold green. Every other workstation in the system area
                ' shows Scarico in bold red. The same rule is repeated for site, building, floor,
                ' room and workstation, so all location columns agree.
                Select Case SIDArea.ToString
                    ' Guid.ToString yields the same lowercase hyphenated form for equal Guids, so
                    ' this Case matches exactly when the area equals GUID_SISTEMA.
                    Case GUID_SISTEMA.ToString
                        ' Inside the system area the workstation alone decides.
                        ' GUID_POSTAZIONE_CARICO gives Carico, and any other workstation gives
                        ' Scarico.
                        If SIDPostazione.ToString = GUID_POSTAZIONE_CARICO.ToString Then
                            CellaImmaginerTesto.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_CARICO)
                            CellaImmaginerTesto.Testo = My.Resources.Carico
                            ' Font and colour are set on the cell's own Style, so they stay with
                            ' this cell until a later refresh overwrites them.
                            CellaImmaginerTesto.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Bold)
                            CellaImmaginerTesto.Style.ForeColor = Color.Green
                        Else
                            CellaImmaginerTesto.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_SCARICO)
                            CellaImmaginerTesto.Testo = My.Resources.Scarico
                            CellaImmaginerTesto.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Bold)
                            CellaImmaginerTesto.Style.ForeColor = Color.Red
                        End If
                    ' Any area other than the system area takes this branch and asks the database
                    ' for the description.
                    Case Else
                        ' Cleared before each lookup so a column never starts from the text of the
                        ' previous column.
                        Sorgente = ""
                        ' True from the lookup gives black text and the normal icon. False gives
                        ' red text and the forbidden icon. Either way the cell shows whatever text
                        ' the helper left in Sorgente.
                        If LeggiDescrizioneArea(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, Sorgente, SIDOrganizzazione, SIDArea) = True Then
                            CellaImmaginerTesto.Style.ForeColor = Color.Black
                            CellaImmaginerTesto.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_AREA)
                        Else
                            CellaImmaginerTesto.Style.ForeColor = Color.Red
                            CellaImmaginerTesto.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_AREA_VIETATA)
                        End If
                        ' The text is written on both outcomes. A failed lookup shows whatever
                        ' Sorgente holds after the call, which can be the empty string it was
                        ' cleared to.
                        CellaImmaginerTesto.Testo = Sorgente
                        ' Cell styles persist across refreshes. Setting the font here undoes the
                        ' bold left by an earlier Carico/Scarico render. FontStyle.Regular is 0,
                        ' so OR-ing it yields the grid font's own style, while the Bold variant
                        ' adds bit 1.
                        CellaImmaginerTesto.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                End Select
            End If
            If TabellaHardwareInterno(IndiceColonnaTabellaHardware.DESCRIZIONE_SITO).SwMostraColonna = True Then
                CellaImmaginerTesto = CType(GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase(TabellaHardwareInterno(IndiceColonnaTabellaHardware.DESCRIZIONE_SITO).NomeColonna)).Index, NumeroRiga), ImageControls.DataGridViewImageAndTextCell)
                ' The site column also branches on SIDArea, not on SIDSito. A device in the system
                ' area therefore shows Carico or Scarico here whatever its site key is.
                Select Case SIDArea.ToString
                    Case GUID_SISTEMA.ToString
                        If SIDPostazione.ToString = GUID_POSTAZIONE_CARICO.ToString Then
                            CellaImmaginerTesto.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_CARICO)
                            CellaImmaginerTesto.Testo = My.Resources.Carico
                            CellaImmaginerTesto.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Bold)
                            CellaImmaginerTesto.Style.ForeColor = Color.Green
                        Else
                            CellaImmaginerTesto.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_SCARICO)
                            CellaImmaginerTesto.Testo = My.Resources.Scarico
                            CellaImmaginerTesto.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Bold)
                            CellaImmaginerTesto.Style.ForeColor = Color.Red
                        End If
                    Case Else
                        Sorgente = ""
                        ' Keys are hierarchical. A site is looked up within organisation and area,
                        ' a building within the site, a floor within the building and a room
                        ' within the floor. A record moved under another parent shows as
                        ' forbidden.
                        If LeggiDescrizioneSito(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, Sorgente, SIDOrganizzazione, SIDArea, SIDSito) = True Then
                            CellaImmaginerTesto.Style.ForeColor = Color.Black
                            CellaImmaginerTesto.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_SITO)
                        Else
                            CellaImmaginerTesto.Style.ForeColor = Color.Red
                            CellaImmaginerTesto.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_SITO_VIETATO)
                        End If
                        CellaImmaginerTesto.Testo = Sorgente
                        CellaImmaginerTesto.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                End Select
            End If
            If TabellaHardwareInterno(IndiceColonnaTabellaHardware.DESCRIZIONE_BUILDING).SwMostraColonna = True Then
                CellaImmaginerTesto = CType(GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase(TabellaHardwareInterno(IndiceColonnaTabellaHardware.DESCRIZIONE_BUILDING).NomeColonna)).Index, NumeroRiga), ImageControls.DataGridViewImageAndTextCell)
                Select Case SIDArea.ToString
                    Case GUID_SISTEMA.ToString
                        If SIDPostazione.ToString = GUID_POSTAZIONE_CARICO.ToString Then
                            CellaImmaginerTesto.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_CARICO)
                            CellaImmaginerTesto.Testo = My.Resources.Carico
                            CellaImmaginerTesto.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Bold)
                            CellaImmaginerTesto.Style.ForeColor = Color.Green
                        Else
                            CellaImmaginerTesto.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_SCARICO)
                            CellaImmaginerTesto.Testo = My.Resources.Scarico
                            CellaImmaginerTesto.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Bold)
                            CellaImmaginerTesto.Style.ForeColor = Color.Red
                        End If
                    Case Else
                        Sorgente = ""
                        ' The building lookup receives organisation, area, site and building, so a
                        ' stale key at any higher level also turns this cell red.
                        If LeggiDescrizioneBuilding(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, Sorgente, SIDOrganizzazione, SIDArea, SIDSito, SIDBuilding) = True Then
                            CellaImmaginerTesto.Style.ForeColor = Color.Black
                            CellaImmaginerTesto.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_BUILDING)
                        Else
                            CellaImmaginerTesto.Style.ForeColor = Color.Red
                            CellaImmaginerTesto.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_BUILDING_VIETATO)
                        End If
                        CellaImmaginerTesto.Testo = Sorgente
                        CellaImmaginerTesto.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                End Select
            End If
            If TabellaHardwareInterno(IndiceColonnaTabellaHardware.DESCRIZIONE_PIANO).SwMostraColonna = True Then
                CellaImmaginerTesto = CType(GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase(TabellaHardwareInterno(IndiceColonnaTabellaHardware.DESCRIZIONE_PIANO).NomeColonna)).Index, NumeroRiga), ImageControls.DataGridViewImageAndTextCell)
                Select Case SIDArea.ToString
                    Case GUID_SISTEMA.ToString
                        If SIDPostazione.ToString = GUID_POSTAZIONE_CARICO.ToString Then
                            CellaImmaginerTesto.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_CARICO)
                            CellaImmaginerTesto.Testo = My.Resources.Carico
                            CellaImmaginerTesto.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Bold)
                            CellaImmaginerTesto.Style.ForeColor = Color.Green
                        Else
                            CellaImmaginerTesto.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_SCARICO)
                            CellaImmaginerTesto.Testo = My.Resources.Scarico
                            CellaImmaginerTesto.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Bold)
                            CellaImmaginerTesto.Style.ForeColor = Color.Red
                        End If
                    Case Else
                        Sorgente = ""
                        ' The floor lookup adds the building key to the same chain, so it checks
                        ' five keys together.
                        If LeggiDescrizionePiano(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, Sorgente, SIDOrganizzazione, SIDArea, SIDSito, SIDBuilding, SIDPiano) = True Then
                            CellaImmaginerTesto.Style.ForeColor = Color.Black
                            CellaImmaginerTesto.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_PIANO)
                        Else
                            CellaImmaginerTesto.Style.ForeColor = Color.Red
                            CellaImmaginerTesto.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_PIANO_VIETATO)
                        End If
                        CellaImmaginerTesto.Testo = Sorgente
                        CellaImmaginerTesto.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                End Select
            End If
            If TabellaHardwareInterno(IndiceColonnaTabellaHardware.DESCRIZIONE_ROOM).SwMostraColonna = True Then
                CellaImmaginerTesto = CType(GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase(TabellaHardwareInterno(IndiceColonnaTabellaHardware.DESCRIZIONE_ROOM).NomeColonna)).Index, NumeroRiga), ImageControls.DataGridViewImageAndTextCell)
                Select Case SIDArea.ToString
                    Case GUID_SISTEMA.ToString
                        If SIDPostazione.ToString = GUID_POSTAZIONE_CARICO.ToString Then
                            CellaImmaginerTesto.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_CARICO)
                            CellaImmaginerTesto.Testo = My.Resources.Carico
                            CellaImmaginerTesto.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Bold)
                            CellaImmaginerTesto.Style.ForeColor = Color.Green
                        Else
                            CellaImmaginerTesto.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_SCARICO)
                            CellaImmaginerTesto.Testo = My.Resources.Scarico
                            CellaImmaginerTesto.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Bold)
                            CellaImmaginerTesto.Style.ForeColor = Color.Red
                        End If
                    Case Else
                        Sorgente = ""
                        ' The room lookup receives the whole chain from organisation to room, six
                        ' keys in all.
                        If LeggiDescrizioneRoom(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, Sorgente, SIDOrganizzazione, SIDArea, SIDSito, SIDBuilding, SIDPiano, SIDRoom) = True Then
                            CellaImmaginerTesto.Style.ForeColor = Color.Black
                            CellaImmaginerTesto.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_ROOM)
                        Else
                            CellaImmaginerTesto.Style.ForeColor = Color.Red
                            CellaImmaginerTesto.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_ROOM_VIETATA)
                        End If
                        CellaImmaginerTesto.Testo = Sorgente
                        CellaImmaginerTesto.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                End Select
            End If
            If TabellaHardwareInterno(IndiceColonnaTabellaHardware.DESCRIZIONE_POSTAZIONE).SwMostraColonna = True Then
                CellaImmaginerTesto = CType(GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase(TabellaHardwareInterno(IndiceColonnaTabellaHardware.DESCRIZIONE_POSTAZIONE).NomeColonna)).Index, NumeroRiga), ImageControls.DataGridViewImageAndTextCell)
                Select Case SIDArea.ToString
                    Case GUID_SISTEMA.ToString
                        If SIDPostazione.ToString = GUID_POSTAZIONE_CARICO.ToString Then
                            CellaImmaginerTesto.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_CARICO)
                            CellaImmaginerTesto.Testo = My.Resources.Carico
                            CellaImmaginerTesto.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Bold)
                            CellaImmaginerTesto.Style.ForeColor = Color.Green
                        Else
                            CellaImmaginerTesto.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_SCARICO)
                            CellaImmaginerTesto.Testo = My.Resources.Scarico
                            CellaImmaginerTesto.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Bold)
                            CellaImmaginerTesto.Style.ForeColor = Color.Red
                        End If
                    Case Else
                        Sorgente = ""
                        ' The workstation lookup used depends on the database schema version:
                        ' 3.0.0 or earlier selects the first call, 3.0.1 or later (where
                        ' workstations have the container flag) selects the second.
                        Select Case VersioneDataBase_internal <= New System.Version(3, 0, 0)
                            Case True
                                ' Only the other branch passes FlagCentroServizio to a lookup. On
                                ' this path it is still False from its declaration, so a found
                                ' workstation gets the plain workstation icon.
                                If LeggiDescrizionePostazione250(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, Sorgente, SIDOrganizzazione, SIDPostazione) = True Then
                                    CellaImmaginerTesto.Style.ForeColor = Color.Black
                                    If FlagCentroServizio = False Then
                                        CellaImmaginerTesto.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_POSTAZIONE)
                                    Else
                                        CellaImmaginerTesto.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_POSTAZIONE_CONTENITORE)
                                    End If
                                Else
                                    CellaImmaginerTesto.Style.ForeColor = Color.Red
                                    CellaImmaginerTesto.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_POSTAZIONE_VIETATA)
                                End If

                            Case False
                                ' FlagCentroServizio is passed to this call. The icon choice right
                                ' after reads it to pick the container icon over the plain
                                ' workstation icon.
                                If LeggiDescrizionePostazione301(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, FlagCentroServizio, Sorgente, SIDOrganizzazione, SIDPostazione) = True Then
                                    CellaImmaginerTesto.Style.ForeColor = Color.Black
                                    If FlagCentroServizio = False Then
                                        CellaImmaginerTesto.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_POSTAZIONE)
                                    Else
                                        CellaImmaginerTesto.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_POSTAZIONE_CONTENITORE)
                                    End If
                                Else
                                    CellaImmaginerTesto.Style.ForeColor = Color.Red
                                    CellaImmaginerTesto.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_POSTAZIONE_VIETATA)
                                End If
                        End Select
                        ' The text and font are written after the version branch, so both schema
                        ' paths share the same text and font handling.
                        CellaImmaginerTesto.Testo = Sorgente
                        CellaImmaginerTesto.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                End Select
            End If
            If TabellaHardwareInterno(IndiceColonnaTabellaHardware.DESCRIZIONE_HARDWARE_ESTESA).SwMostraColonna = True Then
                ' Runs before StringaHardwareCorrente is read at the end of this block. Keep that
                ' order, because the cell text comes from that property.
                Icone_internal.GeneraStringaEstesaDescrizioneOggettoHardware(NomeServer_internal, NomeDataBase_internal, SIDOrganizzazione, SIDHardware)
                ' The cell is fetched only after the extended string has been generated for this
                ' organisation and device.
                CellaImmaginerTesto = CType(GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase(TabellaHardwareInterno(IndiceColonnaTabellaHardware.DESCRIZIONE_HARDWARE_ESTESA).NomeColonna)).Index, NumeroRiga), ImageControls.DataGridViewImageAndTextCell)
                ' Dynamic type icons live in ImageListIconeDinamiche_internal, indexed by the code
                ' returned for SIDTipoHardware. Static icons live in ImageListDinamica. Indexing
                ' the wrong list shows an unrelated image.
                CellaImmaginerTesto.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.CodiceIconaDinamicaPerSIDTipoHardware(NomeServer_internal, NomeDataBase_internal, SIDOrganizzazione, SIDTipoHardware))
                ' The icon comes from the type code and the text from the string built for this
                ' device just above.
                CellaImmaginerTesto.Testo = Icone_internal.StringaHardwareCorrente
            End If
            If TabellaHardwareInterno(IndiceColonnaTabellaHardware.DESCRIZIONE_TIPO_HARDWARE).SwMostraColonna = True Then
                ' When the lookup succeeds, the type cell gets the same per-type icon as the
                ' extended description.
                CellaImmaginerTesto = CType(GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase(TabellaHardwareInterno(IndiceColonnaTabellaHardware.DESCRIZIONE_TIPO_HARDWARE).NomeColonna)).Index, NumeroRiga), ImageControls.DataGridViewImageAndTextCell)
                Sorgente = ""
                ' A found type gets its dynamic per-type icon. A type that cannot be read falls
                ' back to the static unknown/forbidden icon and red text.
                If LeggiDescrizioneTipoHardware(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, Sorgente, SIDOrganizzazione, SIDTipoHardware) = True Then
                    CellaImmaginerTesto.Style.ForeColor = Color.Black
                    ' CodiceIconaDinamicaPerSIDTipoHardware is called again for every column that
                    ' needs the icon, each time with the same organisation and type keys.
                    CellaImmaginerTesto.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.CodiceIconaDinamicaPerSIDTipoHardware(NomeServer_internal, NomeDataBase_internal, SIDOrganizzazione, SIDTipoHardware))
                Else
                    CellaImmaginerTesto.Style.ForeColor = Color.Red
                    ' IMMAGINE_ICONA_IGNOTO_VIETATO is shared by the type, producer and model
                    ' failures, so the three columns look alike whichever lookup fails.
                    CellaImmaginerTesto.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_ICONA_IGNOTO_VIETATO)
                End If
                CellaImmaginerTesto.Testo = Sorgente
                CellaImmaginerTesto.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            End If
            If TabellaHardwareInterno(IndiceColonnaTabellaHardware.DESCRIZIONE_PRODUTTORE_HARDWARE).SwMostraColonna = True Then
                CellaImmaginerTesto = CType(GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase(TabellaHardwareInterno(IndiceColonnaTabellaHardware.DESCRIZIONE_PRODUTTORE_HARDWARE).NomeColonna)).Index, NumeroRiga), ImageControls.DataGridViewImageAndTextCell)
                Sorgente = ""
                ' The producer is looked up within its hardware type, and below the model within
                ' type and producer. A device whose type changed without its producer or model
                ' shows red here.
                If LeggiDescrizioneProduttoreHardware(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, Sorgente, SIDOrganizzazione, SIDTipoHardware, SIDProduttoreHardware) = True Then
                    CellaImmaginerTesto.Style.ForeColor = Color.Black
                    CellaImmaginerTesto.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.CodiceIconaDinamicaPerSIDTipoHardware(NomeServer_internal, NomeDataBase_internal, SIDOrganizzazione, SIDTipoHardware))
                Else
                    CellaImmaginerTesto.Style.ForeColor = Color.Red
                    CellaImmaginerTesto.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_ICONA_IGNOTO_VIETATO)
                End If
                CellaImmaginerTesto.Testo = Sorgente
                CellaImmaginerTesto.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            End If
            If TabellaHardwareInterno(IndiceColonnaTabellaHardware.DESCRIZIONE_MODELLO_HARDWARE).SwMostraColonna = True Then
                CellaImmaginerTesto = CType(GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase(TabellaHardwareInterno(IndiceColonnaTabellaHardware.DESCRIZIONE_MODELLO_HARDWARE).NomeColonna)).Index, NumeroRiga), ImageControls.DataGridViewImageAndTextCell)
                Sorgente = ""
                ' The model lookup checks type, producer and model together, so a model that now
                ' belongs to another producer shows red.
                If LeggiDescrizioneModelloHardware(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, Sorgente, SIDOrganizzazione, SIDTipoHardware, SIDProduttoreHardware, SIDModelloHardware) = True Then
                    CellaImmaginerTesto.Style.ForeColor = Color.Black
                    CellaImmaginerTesto.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.CodiceIconaDinamicaPerSIDTipoHardware(NomeServer_internal, NomeDataBase_internal, SIDOrganizzazione, SIDTipoHardware))
                Else
                    CellaImmaginerTesto.Style.ForeColor = Color.Red
                    CellaImmaginerTesto.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_ICONA_IGNOTO_VIETATO)
                End If
                CellaImmaginerTesto.Testo = Sorgente
                CellaImmaginerTesto.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            End If
            If TabellaHardwareInterno(IndiceColonnaTabellaHardware.DESCRIZIONE_CENTRO_COSTO).SwMostraColonna = True Then
                CellaImmaginerTesto = CType(GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase(TabellaHardwareInterno(IndiceColonnaTabellaHardware.DESCRIZIONE_CENTRO_COSTO).NomeColonna)).Index, NumeroRiga), ImageControls.DataGridViewImageAndTextCell)
                Sorgente = ""
                ' The cost centre lookups chain the same way: sub-centre within centre, and
                ' sub-sub-centre within both.
                If LeggiDescrizioneCentroCosto(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, Sorgente, SIDOrganizzazione, SIDCentroCosto) = True Then
                    CellaImmaginerTesto.Style.ForeColor = Color.Black
                    CellaImmaginerTesto.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_CENTROCOSTO)
                Else
                    CellaImmaginerTesto.Style.ForeColor = Color.Red
                    CellaImmaginerTesto.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_CENTROCOSTO_VIETATO)
                End If
                CellaImmaginerTesto.Testo = Sorgente
                CellaImmaginerTesto.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            End If
            If TabellaHardwareInterno(IndiceColonnaTabellaHardware.DESCRIZIONE_CENTRO_SUB_COSTO).SwMostraColonna = True Then
                CellaImmaginerTesto = CType(GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase(TabellaHardwareInterno(IndiceColonnaTabellaHardware.DESCRIZIONE_CENTRO_SUB_COSTO).NomeColonna)).Index, NumeroRiga), ImageControls.DataGridViewImageAndTextCell)
                Sorgente = ""
                ' The sub-centre is checked under its centre, so a sub-centre moved to another
                ' centre shows red.
                If LeggiDescrizioneCentroSubCosto(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, Sorgente, SIDOrganizzazione, SIDCentroCosto, SIDCentroSubCosto) = True Then
                    CellaImmaginerTesto.Style.ForeColor = Color.Black
                    CellaImmaginerTesto.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_CENTROSUBCOSTO)
                Else
                    CellaImmaginerTesto.Style.ForeColor = Color.Red
                    CellaImmaginerTesto.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_CENTROSUBCOSTO_VIETATO)
                End If
                CellaImmaginerTesto.Testo = Sorgente
                CellaImmaginerTesto.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            End If
            If TabellaHardwareInterno(IndiceColonnaTabellaHardware.DESCRIZIONE_CENTRO_SUB_SUB_COSTO).SwMostraColonna = True Then
                CellaImmaginerTesto = CType(GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase(TabellaHardwareInterno(IndiceColonnaTabellaHardware.DESCRIZIONE_CENTRO_SUB_SUB_COSTO).NomeColonna)).Index, NumeroRiga), ImageControls.DataGridViewImageAndTextCell)
                Sorgente = ""
                ' The sub-sub-centre lookup receives all three cost keys, so a change at either
                ' higher level can turn this cell red.
                If LeggiDescrizioneCentroSubSubCosto(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, Sorgente, SIDOrganizzazione, SIDCentroCosto, SIDCentroSubCosto, SIDCentroSubSubCosto) = True Then
                    CellaImmaginerTesto.Style.ForeColor = Color.Black
                    CellaImmaginerTesto.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_CENTROSUBSUBCOSTO)
                Else
                    CellaImmaginerTesto.Style.ForeColor = Color.Red
                    CellaImmaginerTesto.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_CENTROSUBSUBCOSTO_VIETATO)
                End If
                CellaImmaginerTesto.Testo = Sorgente
                CellaImmaginerTesto.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            End If
            If TabellaHardwareInterno(IndiceColonnaTabellaHardware.DESCRIZIONE_CONTRATTO).SwMostraColonna = True Then
                CellaImmaginerTesto = CType(GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase(TabellaHardwareInterno(IndiceColonnaTabellaHardware.DESCRIZIONE_CONTRATTO).NomeColonna)).Index, NumeroRiga), ImageControls.DataGridViewImageAndTextCell)
                Sorgente = ""
                ' The contract is looked up by organisation and contract key only, with no parent
                ' level.
                If LeggiDescrizioneContratto250(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, Sorgente, SIDOrganizzazione, SIDContratto) = True Then
                    CellaImmaginerTesto.Style.ForeColor = Color.Black
                    CellaImmaginerTesto.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_CONTRATTO)
                Else
                    CellaImmaginerTesto.Style.ForeColor = Color.Red
                    CellaImmaginerTesto.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_CONTRATTO_VIETATO)
                End If
                CellaImmaginerTesto.Testo = Sorgente
                CellaImmaginerTesto.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            End If
            If TabellaHardwareInterno(IndiceColonnaTabellaHardware.DESCRIZIONE_PRIORITA).SwMostraColonna = True Then
                CellaImmaginerTesto = CType(GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase(TabellaHardwareInterno(IndiceColonnaTabellaHardware.DESCRIZIONE_PRIORITA).NomeColonna)).Index, NumeroRiga), ImageControls.DataGridViewImageAndTextCell)
                Sorgente = ""
                ' Priority and coverage are looked up within the device's contract. Changing
                ' SIDContratto alone can turn both of these cells red.
                If LeggiDescrizionePriorità250(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, Sorgente, SIDOrganizzazione, SIDContratto, SIDPriorità) = True Then
                    CellaImmaginerTesto.Style.ForeColor = Color.Black
                    CellaImmaginerTesto.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_PRIORITA)
                Else
                    CellaImmaginerTesto.Style.ForeColor = Color.Red
                    CellaImmaginerTesto.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_PRIORITA_VIETATA)
                End If
                CellaImmaginerTesto.Testo = Sorgente
                CellaImmaginerTesto.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            End If
            If TabellaHardwareInterno(IndiceColonnaTabellaHardware.DESCRIZIONE_COPERTURA).SwMostraColonna = True Then
                CellaImmaginerTesto = CType(GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase(TabellaHardwareInterno(IndiceColonnaTabellaHardware.DESCRIZIONE_COPERTURA).NomeColonna)).Index, NumeroRiga), ImageControls.DataGridViewImageAndTextCell)
                Sorgente = ""
                ' Coverage is checked under the contract, in the same way as priority.
                If LeggiDescrizioneCopertura250(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, Sorgente, SIDOrganizzazione, SIDContratto, SIDCopertura) = True Then
                    CellaImmaginerTesto.Style.ForeColor = Color.Black
                    CellaImmaginerTesto.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_COPERTURA)
                Else
                    CellaImmaginerTesto.Style.ForeColor = Color.Red
                    CellaImmaginerTesto.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_COPERTURA_VIETATA)
                End If
                CellaImmaginerTesto.Testo = Sorgente
                CellaImmaginerTesto.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            End If
            If TabellaHardwareInterno(IndiceColonnaTabellaHardware.DESCRIZIONE_FORNITORE_ACQUISTO).SwMostraColonna = True Then
                CellaImmaginerTesto = CType(GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase(TabellaHardwareInterno(IndiceColonnaTabellaHardware.DESCRIZIONE_FORNITORE_ACQUISTO).NomeColonna)).Index, NumeroRiga), ImageControls.DataGridViewImageAndTextCell)
                Sorgente = ""
                ' The supplier is looked up by organisation alone.
                If LeggiDescrizioneFornitore(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, Sorgente, SIDOrganizzazione, SIDFornitore) = True Then
                    CellaImmaginerTesto.Style.ForeColor = Color.Black
                    CellaImmaginerTesto.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_FORNITORE)
                Else
                    CellaImmaginerTesto.Style.ForeColor = Color.Red
                    CellaImmaginerTesto.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_FORNITORE_VIETATO)
                End If
                CellaImmaginerTesto.Testo = Sorgente
                CellaImmaginerTesto.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            End If
            If TabellaHardwareInterno(IndiceColonnaTabellaHardware.DESCRIZIONE_GRUPPO_SUPPORTO).SwMostraColonna = True Then
                CellaImmaginerTesto = CType(GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase(TabellaHardwareInterno(IndiceColonnaTabellaHardware.DESCRIZIONE_GRUPPO_SUPPORTO).NomeColonna)).Index, NumeroRiga), ImageControls.DataGridViewImageAndTextCell)
                Sorgente = ""
                ' The support group is also looked up by organisation alone.
                If LeggiDescrizioneGruppoSupporto250(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, Sorgente, SIDOrganizzazione, SIDGruppoSupporto) = True Then
                    CellaImmaginerTesto.Style.ForeColor = Color.Black
                    CellaImmaginerTesto.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_GRUPPOSUPPORTO)
                Else
                    CellaImmaginerTesto.Style.ForeColor = Color.Red
                    CellaImmaginerTesto.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_GRUPPOSUPPORTO_VIETATO)
                End If
                CellaImmaginerTesto.Testo = Sorgente
                CellaImmaginerTesto.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            End If
            If TabellaHardwareInterno(IndiceColonnaTabellaHardware.NUMERO_BOLLA).SwMostraColonna = True Then
                ' Plain value columns are written straight from the fields, and they are written
                ' on every refresh.
                Cella = CType(GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase(TabellaHardwareInterno(IndiceColonnaTabellaHardware.NUMERO_BOLLA).NomeColonna)).Index, NumeroRiga), DataGridViewCell)
                ' Written on every refresh, so an empty delivery note number clears the cell.
                Cella.Value = NumeroBolla
            End If
            If TabellaHardwareInterno(IndiceColonnaTabellaHardware.DATA_BOLLA).SwMostraColonna = True Then
                ' DATA_DUMMY stands for "no date". The cell is then left untouched, not cleared,
                ' so a date written earlier on this row stays visible.
                If DataBolla <> DATA_DUMMY Then
                    Cella = CType(GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase(TabellaHardwareInterno(IndiceColonnaTabellaHardware.DATA_BOLLA).NomeColonna)).Index, NumeroRiga), DataGridViewCell)
                    ' The cell receives a DateTime. Its on-screen format comes from the column's
                    ' own style, not from this method.
                    Cella.Value = DataBolla
                End If
            End If
            If TabellaHardwareInterno(IndiceColonnaTabellaHardware.DATA_DECORRENZA_GARANZIA).SwMostraColonna = True Then
                If DataDecorrenzaGaranzia <> DATA_DUMMY Then
                    ' Same rule as the delivery date: DATA_DUMMY leaves the cell as it was.
                    Cella = CType(GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase(TabellaHardwareInterno(IndiceColonnaTabellaHardware.DATA_DECORRENZA_GARANZIA).NomeColonna)).Index, NumeroRiga), DataGridViewCell)
                    Cella.Value = DataDecorrenzaGaranzia
                End If
            End If
            If TabellaHardwareInterno(IndiceColonnaTabellaHardware.DURATA_GARANZIA_MESI).SwMostraColonna = True Then
                ' DurataGaranziaMesi came from a tinyint, so it ranges from 0 to 255.
                Cella = CType(GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase(TabellaHardwareInterno(IndiceColonnaTabellaHardware.DURATA_GARANZIA_MESI).NomeColonna)).Index, NumeroRiga), DataGridViewCell)
                ' The Byte is placed in the cell unchanged.
                Cella.Value = DurataGaranziaMesi
            End If
            If TabellaHardwareInterno(IndiceColonnaTabellaHardware.DATA_SCADENZA_GARANZIA).SwMostraColonna = True Then
                ' Shown only when a warranty start date exists, even though the value displayed is
                ' the server-computed expiry. The comparison is strict against Date.Today. An
                ' expiry of yesterday turns red and bold. An expiry of today stays black.
                If DataDecorrenzaGaranzia <> DATA_DUMMY Then
                    Cella = CType(GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase(TabellaHardwareInterno(IndiceColonnaTabellaHardware.DATA_SCADENZA_GARANZIA).NomeColonna)).Index, NumeroRiga), DataGridViewCell)
                    ' Date.Today has no time of day. An expiry of today at 15:00 therefore
                    ' compares greater, not less, and stays black.
                    Cella.Value = DataScadenzaGaranzia
                    If DataScadenzaGaranzia < Date.Today Then
                        Cella.Style.ForeColor = Color.Red
                        Cella.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Bold)
                    Else
                        ' Colour and font are reset explicitly on the black branch, because the
                        ' cell style keeps the red bold from any earlier refresh.
                        Cella.Style.ForeColor = Color.Black
                        Cella.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                    End If
                End If
            End If
            If TabellaHardwareInterno(IndiceColonnaTabellaHardware.DESCRIZIONE_HARDWARE).SwMostraColonna = True Then
                Cella = CType(GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase(TabellaHardwareInterno(IndiceColonnaTabellaHardware.DESCRIZIONE_HARDWARE).NomeColonna)).Index, NumeroRiga), DataGridViewCell)
                ' This is the plain description from ordinal 24, not the extended string that
                ' Icone_internal builds for the extended description column.
                Cella.Value = DescrizioneHardware
            End If
            If TabellaHardwareInterno(IndiceColonnaTabellaHardware.DATA_ULTIMO_AGGIORNAMENTO_AUTOMATICO).SwMostraColonna = True Then
                If DataUltimoAggiornamentoAutomatico <> DATA_DUMMY Then
                    Cella = CType(GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase(TabellaHardwareInterno(IndiceColonnaTabellaHardware.DATA_ULTIMO_AGGIORNAMENTO_AUTOMATICO).NomeColonna)).Index, NumeroRiga), DataGridViewCell)
                    Cella.Value = DataUltimoAggiornamentoAutomatico
                End If
            End If
            If TabellaHardwareInterno(IndiceColonnaTabellaHardware.ATTIVA_AGGIORNAMENTO_AUTOMATICO).SwMostraColonna = True Then
                Cella = CType(GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase(TabellaHardwareInterno(IndiceColonnaTabellaHardware.ATTIVA_AGGIORNAMENTO_AUTOMATICO).NomeColonna)).Index, NumeroRiga), DataGridViewCell)
                ' The value goes in as True or False. How it renders depends on the column's cell
                ' type.
                Cella.Value = AttivaAggiornamentoAutomatico
            End If
            If TabellaHardwareInterno(IndiceColonnaTabellaHardware.ATTIVA_ASSISTENZA).SwMostraColonna = True Then
                Cella = CType(GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase(TabellaHardwareInterno(IndiceColonnaTabellaHardware.ATTIVA_ASSISTENZA).NomeColonna)).Index, NumeroRiga), DataGridViewCell)
                Cella.Value = AttivaAssistenzaHardware
            End If
            If TabellaHardwareInterno(IndiceColonnaTabellaHardware.NOME_NETBIOS).SwMostraColonna = True Then
                Cella = CType(GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase(TabellaHardwareInterno(IndiceColonnaTabellaHardware.NOME_NETBIOS).NomeColonna)).Index, NumeroRiga), DataGridViewCell)
                Cella.Value = NomeNetBIOS
            End If
            If TabellaHardwareInterno(IndiceColonnaTabellaHardware.DATA_ULTIMA_LOGIN).SwMostraColonna = True Then
                If DataUltimaLogin <> DATA_DUMMY Then
                    Cella = CType(GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase(TabellaHardwareInterno(IndiceColonnaTabellaHardware.DATA_ULTIMA_LOGIN).NomeColonna)).Index, NumeroRiga), DataGridViewCell)
                    Cella.Value = DataUltimaLogin
                End If
            End If
            If TabellaHardwareInterno(IndiceColonnaTabellaHardware.LOGIN_UTENTE).SwMostraColonna = True Then
                Cella = CType(GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase(TabellaHardwareInterno(IndiceColonnaTabellaHardware.LOGIN_UTENTE).NomeColonna)).Index, NumeroRiga), DataGridViewCell)
                Cella.Value = LoginUtente
            End If
            If TabellaHardwareInterno(IndiceColonnaTabellaHardware.NOME_UTENTE).SwMostraColonna = True Then
                Cella = CType(GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase(TabellaHardwareInterno(IndiceColonnaTabellaHardware.NOME_UTENTE).NomeColonna)).Index, NumeroRiga), DataGridViewCell)
                Cella.Value = NomeUtente
            End If
            If TabellaHardwareInterno(IndiceColonnaTabellaHardware.DOMINIO_WORKGROUP).SwMostraColonna = True Then
                Cella = CType(GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase(TabellaHardwareInterno(IndiceColonnaTabellaHardware.DOMINIO_WORKGROUP).NomeColonna)).Index, NumeroRiga), DataGridViewCell)
                Cella.Value = DominioWorkgroup
            End If
            If TabellaHardwareInterno(IndiceColonnaTabellaHardware.NOME_SISTEMA_OPERATIVO).SwMostraColonna = True Then
                Cella = CType(GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase(TabellaHardwareInterno(IndiceColonnaTabellaHardware.NOME_SISTEMA_OPERATIVO).NomeColonna)).Index, NumeroRiga), DataGridViewCell)
                Cella.Value = NomeSistemaOperativo
            End If
            If TabellaHardwareInterno(IndiceColonnaTabellaHardware.VERSIONE_SISTEMA_OPERATIVO).SwMostraColonna = True Then
                Cella = CType(GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase(TabellaHardwareInterno(IndiceColonnaTabellaHardware.VERSIONE_SISTEMA_OPERATIVO).NomeColonna)).Index, NumeroRiga), DataGridViewCell)
                Cella.Value = VersioneSistemaOperativo
            End If
            If TabellaHardwareInterno(IndiceColonnaTabellaHardware.SERVICE_PACK_SISTEMA_OPERATIVO).SwMostraColonna = True Then
                Cella = CType(GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase(TabellaHardwareInterno(IndiceColonnaTabellaHardware.SERVICE_PACK_SISTEMA_OPERATIVO).NomeColonna)).Index, NumeroRiga), DataGridViewCell)
                Cella.Value = ServicePackSistemaOperativo
            End If
            If TabellaHardwareInterno(IndiceColonnaTabellaHardware.LINGUA_SISTEMA_OPERATIVO).SwMostraColonna = True Then
                Cella = CType(GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase(TabellaHardwareInterno(IndiceColonnaTabellaHardware.LINGUA_SISTEMA_OPERATIVO).NomeColonna)).Index, NumeroRiga), DataGridViewCell)
                Cella.Value = LinguaSistemaOperativo
            End If
            If TabellaHardwareInterno(IndiceColonnaTabellaHardware.RAM).SwMostraColonna = True Then
                Cella = CType(GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase(TabellaHardwareInterno(IndiceColonnaTabellaHardware.RAM).NomeColonna)).Index, NumeroRiga), DataGridViewCell)
                ' The raw 64-bit value is shown, with no scaling to another unit.
                Cella.Value = RAM
            End If
            If TabellaHardwareInterno(IndiceColonnaTabellaHardware.TIPO_CPU).SwMostraColonna = True Then
                Cella = CType(GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase(TabellaHardwareInterno(IndiceColonnaTabellaHardware.TIPO_CPU).NomeColonna)).Index, NumeroRiga), DataGridViewCell)
                Cella.Value = TipoCPU
            End If
            If TabellaHardwareInterno(IndiceColonnaTabellaHardware.NUMERO_CPU).SwMostraColonna = True Then
                Cella = CType(GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase(TabellaHardwareInterno(IndiceColonnaTabellaHardware.NUMERO_CPU).NomeColonna)).Index, NumeroRiga), DataGridViewCell)
                Cella.Value = NumeroCPU
            End If
            If TabellaHardwareInterno(IndiceColonnaTabellaHardware.VELOCITA_CPU).SwMostraColonna = True Then
                Cella = CType(GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase(TabellaHardwareInterno(IndiceColonnaTabellaHardware.VELOCITA_CPU).NomeColonna)).Index, NumeroRiga), DataGridViewCell)
                ' The speed is shown as the stored smallint, with no unit added.
                Cella.Value = VelocitàCPU
            End If
            If TabellaHardwareInterno(IndiceColonnaTabellaHardware.DEPRECATO_INDIRIZZO_MAC).SwMostraColonna = True Then
                Cella = CType(GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase(TabellaHardwareInterno(IndiceColonnaTabellaHardware.DEPRECATO_INDIRIZZO_MAC).NomeColonna)).Index, NumeroRiga), DataGridViewCell)
                ' Columns named DEPRECATO are still filled whenever they are visible.
                Cella.Value = IndirizzoMAC
            End If
            If TabellaHardwareInterno(IndiceColonnaTabellaHardware.DEPRECATO_INDIRIZZO_IPV4).SwMostraColonna = True Then
                Cella = CType(GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase(TabellaHardwareInterno(IndiceColonnaTabellaHardware.DEPRECATO_INDIRIZZO_IPV4).NomeColonna)).Index, NumeroRiga), DataGridViewCell)
                Cella.Value = IndirizzoIPv4
            End If
            If TabellaHardwareInterno(IndiceColonnaTabellaHardware.MATRICOLA).SwMostraColonna = True Then
                Cella = CType(GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase(TabellaHardwareInterno(IndiceColonnaTabellaHardware.MATRICOLA).NomeColonna)).Index, NumeroRiga), DataGridViewCell)
                Cella.Value = Matricola
            End If
            If TabellaHardwareInterno(IndiceColonnaTabellaHardware.SERIAL_NUMBER).SwMostraColonna = True Then
                Cella = CType(GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase(TabellaHardwareInterno(IndiceColonnaTabellaHardware.SERIAL_NUMBER).NomeColonna)).Index, NumeroRiga), DataGridViewCell)
                Cella.Value = SerialNumber
            End If
            If TabellaHardwareInterno(IndiceColonnaTabellaHardware.VERSIONE_BIOS).SwMostraColonna = True Then
                Cella = CType(GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase(TabellaHardwareInterno(IndiceColonnaTabellaHardware.VERSIONE_BIOS).NomeColonna)).Index, NumeroRiga), DataGridViewCell)
                Cella.Value = VersioneBIOS
            End If
            If TabellaHardwareInterno(IndiceColonnaTabellaHardware.DATA_BIOS).SwMostraColonna = True Then
                If DataBIOS <> DATA_DUMMY Then
                    Cella = CType(GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase(TabellaHardwareInterno(IndiceColonnaTabellaHardware.DATA_BIOS).NomeColonna)).Index, NumeroRiga), DataGridViewCell)
                    Cella.Value = DataBIOS
                End If
            End If
            If TabellaHardwareInterno(IndiceColonnaTabellaHardware.PASSWORD_BIOS).SwMostraColonna = True Then
                Cella = CType(GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase(TabellaHardwareInterno(IndiceColonnaTabellaHardware.PASSWORD_BIOS).NomeColonna)).Index, NumeroRiga), DataGridViewCell)
                Cella.Value = PasswordBIOS
            End If
            If TabellaHardwareInterno(IndiceColonnaTabellaHardware.LOGIN_OPERATORE_MODIFICA).SwMostraColonna = True Then
                Cella = CType(GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase(TabellaHardwareInterno(IndiceColonnaTabellaHardware.LOGIN_OPERATORE_MODIFICA).NomeColonna)).Index, NumeroRiga), DataGridViewCell)
                ' Holds the "---\---" placeholder when the modifying operator's SID did not
                ' resolve.
                Cella.Value = LoginOperatoreModifica
            End If
            If TabellaHardwareInterno(IndiceColonnaTabellaHardware.DATA_MODIFICA).SwMostraColonna = True Then
                If DataModifica <> DATA_DUMMY Then
                    Cella = CType(GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase(TabellaHardwareInterno(IndiceColonnaTabellaHardware.DATA_MODIFICA).NomeColonna)).Index, NumeroRiga), DataGridViewCell)
                    Cella.Value = DataModifica
                End If
            End If
            If TabellaHardwareInterno(IndiceColonnaTabellaHardware.NOTE).SwMostraColonna = True Then
                Cella = CType(GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase(TabellaHardwareInterno(IndiceColonnaTabellaHardware.NOTE).NomeColonna)).Index, NumeroRiga), DataGridViewCell)
                ' Only Note goes through NormalizzaCampoFreeText. The field itself keeps the
                ' trimmed text read from the database.
                Cella.Value = ModuloFunzioniStringa.NormalizzaCampoFreeText(Note)
            End If
            If TabellaHardwareInterno(IndiceColonnaTabellaHardware.DEPRECATO_INDIRIZZO_IPV6).SwMostraColonna = True Then
                Cella = CType(GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase(TabellaHardwareInterno(IndiceColonnaTabellaHardware.DEPRECATO_INDIRIZZO_IPV6).NomeColonna)).Index, NumeroRiga), DataGridViewCell)
                Cella.Value = IndirizzoIPv6
            End If
            If TabellaHardwareInterno(IndiceColonnaTabellaHardware.MATRICOLA_RILEVATA).SwMostraColonna = True Then
                Cella = CType(GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase(TabellaHardwareInterno(IndiceColonnaTabellaHardware.MATRICOLA_RILEVATA).NomeColonna)).Index, NumeroRiga), DataGridViewCell)
                ' On each refresh of this visible column the value is written first, and then the
                ' background is set.
                Cella.Value = MatricolaRilevata
                ' The detected serial is highlighted yellow only when it is non-empty and differs
                ' from the registered one after trimming and upper-casing. For example, "ab12 "
                ' against "AB12" is not highlighted, and an empty detected value never is.
                If Trim(MatricolaRilevata) <> "" And Trim(UCase(Matricola)) <> Trim(UCase(MatricolaRilevata)) Then
                    Cella.Style.BackColor = Color.Yellow
                Else
                    ' BackColor is reset explicitly, because cell styles survive across refreshes
                    ' and a previous mismatch would otherwise stay yellow.
                    Cella.Style.BackColor = SystemColors.Window
                End If
            End If
            If TabellaHardwareInterno(IndiceColonnaTabellaHardware.SERIAL_NUMBER_RILEVATO).SwMostraColonna = True Then
                Cella = CType(GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase(TabellaHardwareInterno(IndiceColonnaTabellaHardware.SERIAL_NUMBER_RILEVATO).NomeColonna)).Index, NumeroRiga), DataGridViewCell)
                Cella.Value = SerialNumberRilevato
                ' Same rule for the serial number. A detected " X9 " against a registered "x9" is
                ' not highlighted, while a detected "X9" against an empty registered value is
                ' highlighted.
                If Trim(SerialNumberRilevato) <> "" And Trim(UCase(SerialNumber)) <> Trim(UCase(SerialNumberRilevato)) Then
                    Cella.Style.BackColor = Color.Yellow
                Else
                    Cella.Style.BackColor = SystemColors.Window
                End If
            End If
            If TabellaHardwareInterno(IndiceColonnaTabellaHardware.UUID).SwMostraColonna = True Then
                Cella = CType(GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase(TabellaHardwareInterno(IndiceColonnaTabellaHardware.UUID).NomeColonna)).Index, NumeroRiga), DataGridViewCell)
                ' GUID_NULLO means no UUID recorded, so the cell is blanked instead of showing the
                ' nil GUID text.
                If UUID <> GUID_NULLO Then
                    ' The stored UUID is written as its string form.
                    Cella.Value = UUID.ToString
                Else
                    Cella.Value = ""
                End If
                ' The stored UUID is flagged yellow when a non-null UUID was detected and it
                ' differs from the stored one.
                If UUIDRilevato <> GUID_NULLO And UUIDRilevato <> UUID Then
                    ' A device with no stored UUID (GUID_NULLO) but with a detected one is
                    ' flagged, because the detected value differs from GUID_NULLO.
                    Cella.Style.BackColor = Color.Yellow
                Else
                    Cella.Style.BackColor = SystemColors.Window
                End If
            End If
            If TabellaHardwareInterno(IndiceColonnaTabellaHardware.UUID_RILEVATO).SwMostraColonna = True Then
                Cella = CType(GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase(TabellaHardwareInterno(IndiceColonnaTabellaHardware.UUID_RILEVATO).NomeColonna)).Index, NumeroRiga), DataGridViewCell)
                ' The detected UUID is shown only when one was detected, and compared with the
                ' stored UUID for the yellow mismatch colour.
                If UUIDRilevato <> GUID_NULLO Then
                    ' The detected UUID is placed in the cell as a Guid, while the UUID column
                    ' receives a string.
                    Cella.Value = UUIDRilevato
                    If UUID <> UUIDRilevato Then
                        ' This is the same condition as the UUID column, so when both columns are
                        ' visible they turn yellow together.
                        Cella.Style.BackColor = Color.Yellow
                    Else
                        Cella.Style.BackColor = SystemColors.Window
                    End If
                Else
                    Cella.Value = ""
                    ' Reset here as well, so an earlier mismatch does not stay yellow once no
                    ' detected UUID remains.
                    Cella.Style.BackColor = SystemColors.Window
                End If
            End If
            If TabellaHardwareInterno(IndiceColonnaTabellaHardware.LOGIN_OPERATORE_CREAZIONE).SwMostraColonna = True Then
                Cella = CType(GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase(TabellaHardwareInterno(IndiceColonnaTabellaHardware.LOGIN_OPERATORE_CREAZIONE).NomeColonna)).Index, NumeroRiga), DataGridViewCell)
                ' Holds the same "---\---" placeholder when the creating operator's SID did not
                ' resolve.
                Cella.Value = LoginOperatoreCreazione
            End If
            If TabellaHardwareInterno(IndiceColonnaTabellaHardware.DATA_CREAZIONE).SwMostraColonna = True Then
                Cella = CType(GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase(TabellaHardwareInterno(IndiceColonnaTabellaHardware.DATA_CREAZIONE).NomeColonna)).Index, NumeroRiga), DataGridViewCell)
                ' This column is compared with SqlDateTime.MinValue (1 January 1753, the earliest
                ' SQL Server datetime), not with DATA_DUMMY.
                If DataCreazione <> SqlTypes.SqlDateTime.MinValue Then
                    ' A value equal to the minimum leaves the cell untouched, not cleared, as the
                    ' DATA_DUMMY columns do.
                    Cella.Value = DataCreazione
                End If
            End If
            If TabellaHardwareInterno(IndiceColonnaTabellaHardware.PART_NUMBER).SwMostraColonna = True Then
                Cella = CType(GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase(TabellaHardwareInterno(IndiceColonnaTabellaHardware.PART_NUMBER).NomeColonna)).Index, NumeroRiga), DataGridViewCell)
                ' The part number belongs to the model and is looked up by type, producer and
                ' model. The cell is blanked when no part number is found.
                If FunzioniTabelle.LeggiPartNumber(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, PartNumber, SIDOrganizzazione, SIDTipoHardware, SIDProduttoreHardware, SIDModelloHardware) = True Then
                    Cella.Value = PartNumber
                Else
                    Cella.Value = ""
                End If
            End If
            If TabellaHardwareInterno(IndiceColonnaTabellaHardware.DESCRIZIONE_PRODUTTORE_RILEVATA).SwMostraColonna = True Then
                Cella = CType(GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase(TabellaHardwareInterno(IndiceColonnaTabellaHardware.DESCRIZIONE_PRODUTTORE_RILEVATA).NomeColonna)).Index, NumeroRiga), DataGridViewCell)
                ' Shown as plain text, with no comparison and no colour, unlike the detected
                ' serials and UUID.
                Cella.Value = DescrizioneProduttoreRilevata
            End If
            If TabellaHardwareInterno(IndiceColonnaTabellaHardware.DESCRIZIONE_MODELLO_RILEVATA).SwMostraColonna = True Then
                Cella = CType(GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase(TabellaHardwareInterno(IndiceColonnaTabellaHardware.DESCRIZIONE_MODELLO_RILEVATA).NomeColonna)).Index, NumeroRiga), DataGridViewCell)
                ' This is the last column block. After it, the refreshed data lives in the row's
                ' cells and in the form fields.
                Cella.Value = DescrizioneModelloRilevata
            End If

        End If

    End Sub

End Class
