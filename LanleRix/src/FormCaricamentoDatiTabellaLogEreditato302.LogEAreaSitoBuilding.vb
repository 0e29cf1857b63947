' Creates missing location records in the database and reports each step as a row in a log grid on
' the form. Two string helpers split a tab-separated line: PrimoCampo returns the text before the
' first tab with double quotes removed, and TuttoIlResto returns what follows that tab.
' ScriviIntestazioneLog builds the three named grid columns that ScriviRigaLog later fills by
' name, so it must run first. StringaPosizionePostazione reads a station's full location path.
' CreaAggiornaArea, CreaAggiornaSito and CreaAggiornaBuilding each find a location by its parent
' keys and name, or create it through a stored-procedure wrapper and then read its key back. Their
' parameters chain them level by level, each taking the keys returned by the level above, and an
' area of GUID_SISTEMA carries through to site and building.
Option Strict Off
Option Explicit On

Imports System.Data.SqlClient
Imports System
Partial Public Class FormCaricamentoDatiTabellaLogEreditato302
    Inherits FormMDIChildGenerico

    ''' <summary>
    ''' Estrae il primo campo di una stringa delimitato dai doppi apici o dal
    ''' "carattere di tabulazione"
    ''' </summary>
    ''' <param name="Stringa">stringa cui appartiene il campo</param>
    ''' <returns>il contenuto del campo</returns>
    Private Function PrimoCampo(ByVal Stringa As String) As String

        Dim Carattere As String
        Dim Risultato As String = ""

        ' Scans from the first character up to the first tab or the end of the string, copying
        ' every character except double quotes, so quotes anywhere in the field are dropped, not
        ' only the surrounding ones. Example: a quoted Roma, then a tab, then X gives Roma. An
        ' empty string, or one that starts with a tab, gives an empty field.
        Dim Indice As Integer = 1
        ' The length test ends the loop when there is no tab. Mid past the end returns an empty
        ' string rather than failing, so evaluating both sides of the non-short-circuit And causes
        ' no error.
        While Mid(Stringa, Indice, 1) <> Chr(9) And Indice <= Len(Stringa)
            Carattere = Mid(Stringa, Indice, 1)
            If Carattere <> Chr(34) Then
                Risultato = Risultato & Carattere
            End If
            Indice = Indice + 1
        End While

        Return Risultato

    End Function


    ''' <summary>
    ''' Estrae il resto della stringa successivamente alla tabulazione 
    ''' "carattere di tabulazione"
    ''' </summary>
    ''' <param name="Stringa">stringa da cui estrarre il resto</param>
    ''' <returns>il resto della stringa</returns>
    Private Function TuttoIlResto(ByVal Stringa As String) As String

        Dim Indice As Integer
        Dim Resto As String

        ' Walks forward to the first tab, stopping at the last character at the latest, then
        ' returns everything to the right of that position, so the tab itself is excluded.
        ' Example: a five-character line a, b, tab, c, d stops at position 3 and returns the last
        ' 5 - 3 = 2 characters, cd. With no tab, or with a tab only in the final position, the
        ' loop stops on the last character and the rest is empty.
        Indice = 1
        ' Quotes are kept here. Calling PrimoCampo on the returned rest, then TuttoIlResto again,
        ' steps through a tab-separated line one field at a time.
        While Mid(Stringa, Indice, 1) <> vbTab And Indice < Len(Stringa)
            Indice = Indice + 1
        End While

        ' Guards the empty string: the loop leaves Indice at 1, and Right with a length of 0 - 1 =
        ' -1 would throw.
        If Len(Stringa) > 0 Then
            Resto = Microsoft.VisualBasic.Right(Stringa, Len(Stringa) - Indice)
        Else
            Resto = ""
        End If

        Return Resto

    End Function

    ''' <summary>
    ''' inizializza il controllo grigliadati
    ''' </summary>
    Private Sub ScriviIntestazioneLog()

        Dim NewColNumeroRiga As New DataGridViewTextBoxColumn
        Dim NewColIcona As New ImageControls.DataGridViewImageAndTextColumn
        Dim NewColMessaggio As New DataGridViewTextBoxColumn

        ' Clearing first means repeated calls rebuild exactly three columns instead of appending
        ' more.
        GrigliaDatiVB.Columns.Clear()

        With NewColNumeroRiga
            .ValueType = GetType(Long)
            ' FontStyle.Regular is zero, so the Or keeps the grid's own style; each column gets
            ' its own Font built from the grid font.
            .DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            .DefaultCellStyle.Format = ""
            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            .HeaderText = My.Resources.Riga
            ' The column names set here are the keys ScriviRigaLog uses to find cells, so they
            ' must stay in step with that method.
            .Name = "NumeroRiga"
            .Visible = True
            .AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            ' Sorting is disabled on each column, which keeps rows in the order they were logged.
            .SortMode = DataGridViewColumnSortMode.NotSortable
        End With
        GrigliaDatiVB.Columns.Add(NewColNumeroRiga)

        With NewColIcona
            .ValueType = GetType(String)
            ' The level column uses an image-and-text column type so each cell can carry both an
            ' icon and a label.
            .DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            .DefaultCellStyle.Format = ""
            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .HeaderText = My.Resources.Livello
            .Name = "TipoMessaggio"
            .Visible = True
            .AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            .SortMode = DataGridViewColumnSortMode.NotSortable
        End With
        GrigliaDatiVB.Columns.Add(NewColIcona)

        With NewColMessaggio
            .ValueType = GetType(String)
            .DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            .DefaultCellStyle.Format = ""
            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            .HeaderText = My.Resources.Messaggio
            .Name = "Messaggio"
            .Visible = True
            .AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            .SortMode = DataGridViewColumnSortMode.NotSortable
        End With
        GrigliaDatiVB.Columns.Add(NewColMessaggio)


    End Sub


    ''' <summary>
    ''' inserisce una riga nel controllo
    ''' </summary>
    ''' <param name="NumeroRiga">riga contenente la segnalazione</param>
    ''' <param name="TipoRiga">tipo di segnalazione</param>
    ''' <param name="StringaRiga">messaggio</param>
    Private Sub ScriviRigaLog(ByVal NumeroRiga As Long, ByVal TipoRiga As TipoRigaLog, ByVal StringaRiga As String)

        Dim NewCellIcona As ImageControls.DataGridViewImageAndTextCell
        Dim NewRiga As Integer
        ' Padding appended after every level label in the icon cell.
        Dim StringaSeparatrice As String = "     "

        ' Rows.Add returns the index of the new row, and that index addresses every cell written
        ' below.
        NewRiga = GrigliaDatiVB.Rows.Add

        GrigliaDatiVB.Item(GrigliaDatiVB.Columns("NumeroRiga").Index, NewRiga).Value = NumeroRiga

        ' The cell is found by column name, so column order does not matter. It is narrowed to the
        ' image-and-text cell type implicitly, which Option Strict Off allows.
        NewCellIcona = GrigliaDatiVB.Item(GrigliaDatiVB.Columns("TipoMessaggio").Index, NewRiga)
        ' Each level sets a localized label plus padding and takes the matching icon from the
        ' shared image list. A TipoRiga outside these three values leaves the level cell empty.
        Select Case TipoRiga
            Case TipoRigaLog.RIGA_INFO
                NewCellIcona.Testo = My.Resources.Info & StringaSeparatrice
                NewCellIcona.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_LOG_INFO)
            Case TipoRigaLog.RIGA_WARNING
                NewCellIcona.Value = My.Resources.Avviso & StringaSeparatrice
                NewCellIcona.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_LOG_WARNING)
            Case TipoRigaLog.RIGA_ERRORE
                NewCellIcona.Value = My.Resources.Critico & StringaSeparatrice
                NewCellIcona.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_LOG_ERRORE)
        End Select

        GrigliaDatiVB.Item(GrigliaDatiVB.Columns("Messaggio").Index, NewRiga).Value = StringaRiga

        ' Selecting the first cell of the new row makes the latest entry the current one.
        GrigliaDatiVB.Rows.Item(NewRiga).Cells(0).Selected = True

        ' DoEvents lets the form repaint and handle input between rows while the caller keeps
        ' working.
        System.Windows.Forms.Application.DoEvents()
        ' To limit the work, the full column resize runs for every row index from 0 to 99, and
        ' after that only on multiples of 50. Example: index 73 resizes because it is under 100.
        ' Index 120 gives Int(2.4)*50 = 100, which is not 120, so it is skipped. Index 150 gives
        ' Int(3)*50 = 150, so it resizes.
        If Int(NewRiga / 50) * 50 = NewRiga Or NewRiga < 100 Then
            GrigliaDatiVB.AutoResizeColumns()
        End If

    End Sub

    ''' <summary>
    ''' trova la stringa di ubicazione della postazione passata
    ''' al metodo
    ''' </summary>
    ''' <param name="NomeServer">nome del server su cui risiede il database</param>
    ''' <param name="NomeDataBase">nome  del database</param>
    ''' <param name="ConnectionTimeOut">timeout della connessione</param>
    ''' <param name="SIDOrganizzazione">ItemCode Organizzazione</param>
    ''' <param name="SIDPostazione">ItemCode Postazione</param>
    ''' <returns>la stringa rintracciata</returns>
    Public Function StringaPosizionePostazione(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal ConnectionTimeOut As Int16, ByVal SIDOrganizzazione As Guid, ByVal SIDPostazione As Guid) As String

        ' The result also carries errors: on a connection or query failure it holds the exception
        ' message in place of a path.
        Dim StringaTrovata As String = ""
        Dim ConnessioneDB As SqlClient.SqlConnection
        Dim ComandoSQL As SqlClient.SqlCommand
        Dim Dataset As SqlClient.SqlDataReader = Nothing
        Dim StringaSQL As String = ""
        Dim Errore As Boolean = False
        Dim NomeOrganizzazione As String = ""
        Dim NomeArea As String = ""
        Dim NomeSito As String = ""
        Dim NomeBuilding As String = ""
        Dim NomePiano As String = ""
        Dim NomeRoom As String = ""


        '--- Gestione Postazione di Carico e Scarico 
        If SIDPostazione = GUID_POSTAZIONE_CARICO Or _
           SIDPostazione = GUID_POSTAZIONE_SCARICO_250 Then

            ' The two special station GUIDs are answered from localized resources without touching
            ' the database.
            If SIDPostazione = GUID_POSTAZIONE_CARICO Then
                StringaTrovata = My.Resources.Carico
            Else
                StringaTrovata = My.Resources.Scarico
            End If

            Return StringaTrovata

        End If


        '--- Gestione Postazione di Carico e Scarico 


        ConnessioneDB = New SqlClient.SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer, NomeDataBase))

        ' An Open failure is recorded rather than thrown. The query block is then skipped, and
        ' Close is not called because the connection never opened.
        Try
            ConnessioneDB.Open()
        Catch ex As Exception
            Errore = True
            StringaTrovata = ex.Message
        End Try

        If Errore = False Then

            ' The query walks the hierarchy up from the station. Each join repeats all parent
            ' keys, so a room matches only within its own floor, building, site, area and
            ' organization.
            StringaSQL = "Select Organizzazioni.DescrizioneOrganizzazione, Aree.DescrizioneArea, Siti.DescrizioneSito,"
            StringaSQL = StringaSQL & " Buildings.DescrizioneBuilding, Piani.DescrizionePiano, Rooms.DescrizioneRoom, Postazioni.DescrizionePostazione"
            StringaSQL = StringaSQL & " from Postazioni"
            StringaSQL = StringaSQL & " inner join Organizzazioni"
            StringaSQL = StringaSQL & "   on Postazioni.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
            StringaSQL = StringaSQL & " inner join Aree"
            StringaSQL = StringaSQL & "   on (Postazioni.SIDOrganizzazione = Aree.SIDOrganizzazione"
            StringaSQL = StringaSQL & "   and Postazioni.SIDArea = Aree.SIDArea)"
            StringaSQL = StringaSQL & " inner join Siti"
            StringaSQL = StringaSQL & "   on (Postazioni.SIDOrganizzazione = Siti.SIDOrganizzazione"
            StringaSQL = StringaSQL & "   and Postazioni.SIDArea = Siti.SIDArea"
            StringaSQL = StringaSQL & "   and Postazioni.SIDSito = Siti.SIDSito)"
            StringaSQL = StringaSQL & " inner join Buildings"
            StringaSQL = StringaSQL & "   on (Postazioni.SIDOrganizzazione = Buildings.SIDOrganizzazione"
            StringaSQL = StringaSQL & "   and Postazioni.SIDArea = Buildings.SIDArea"
            StringaSQL = StringaSQL & "   and Postazioni.SIDSito = Buildings.SIDSito"
            StringaSQL = StringaSQL & "   and Postazioni.SIDBuilding = Buildings.SIDBuilding)"
            StringaSQL = StringaSQL & " inner join Piani"
            StringaSQL = StringaSQL & "   on (Postazioni.SIDOrganizzazione = Piani.SIDOrganizzazione"
            StringaSQL = StringaSQL & "   and Postazioni.SIDArea = Piani.SIDArea"
            StringaSQL = StringaSQL & "   and Postazioni.SIDSito = Piani.SIDSito"
            StringaSQL = StringaSQL & "   and Postazioni.SIDBuilding = Piani.SIDBuilding"
            StringaSQL = StringaSQL & "   and Postazioni.SIDPiano= Piani.SIDPiano)"
            StringaSQL = StringaSQL & " inner join Rooms"
            StringaSQL = StringaSQL & "   on (Postazioni.SIDOrganizzazione = Rooms.SIDOrganizzazione"
            StringaSQL = StringaSQL & "   and Postazioni.SIDArea = Rooms.SIDArea"
            StringaSQL = StringaSQL & "   and Postazioni.SIDSito = Rooms.SIDSito"
            StringaSQL = StringaSQL & "   and Postazioni.SIDBuilding = Rooms.SIDBuilding"
            StringaSQL = StringaSQL & "   and Postazioni.SIDPiano= Rooms.SIDPiano"
            StringaSQL = StringaSQL & "   and Postazioni.SIDRoom = Rooms.SIDRoom)"
            ' Both GUIDs are written into the text in their standard string form as quoted
            ' literals.
            StringaSQL = StringaSQL & " where Postazioni.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
            StringaSQL = StringaSQL & "   and Postazioni.SIDPostazione = '" & SIDPostazione.ToString & "'"


            ComandoSQL = New SqlClient.SqlCommand(StringaSQL, ConnessioneDB)

            Try
                Dataset = ComandoSQL.ExecuteReader()
            Catch ex As Exception
                Errore = True
                StringaTrovata = ex.Message
            End Try

            If Errore = False Then
                With Dataset
                    ' Only the first row is read. With no match every name stays empty, so the
                    ' result is five backslashes with nothing between them.
                    If .HasRows Then

                        .Read()

                        ' Trim removes padding from each description before the names are joined.
                        NomeOrganizzazione = Trim(.GetString(0))
                        NomeArea = Trim(.GetString(1))
                        NomeSito = Trim(.GetString(2))
                        NomeBuilding = Trim(.GetString(3))
                        NomePiano = Trim(.GetString(4))
                        NomeRoom = Trim(.GetString(5))

                        '(05/03/2007)
                    Else

                        NomeOrganizzazione = ""
                        NomeArea = ""
                        NomeSito = ""
                        NomeBuilding = ""
                        NomePiano = ""
                        NomeRoom = ""
                    End If

                    .Close()
                End With

                ' Builds organization\area\site\building\floor\room. Example: names O, A, S, B, P
                ' and R give O\A\S\B\P\R.
                StringaTrovata = NomeOrganizzazione
                StringaTrovata = StringaTrovata & "\" & NomeArea
                StringaTrovata = StringaTrovata & "\" & NomeSito
                StringaTrovata = StringaTrovata & "\" & NomeBuilding
                StringaTrovata = StringaTrovata & "\" & NomePiano
                StringaTrovata = StringaTrovata & "\" & NomeRoom

            End If

            ' Reached only after a successful Open, on both the query-success and query-failure
            ' paths.
            ConnessioneDB.Close()
        End If

        Return StringaTrovata

    End Function

    ''' <summary>
    ''' aggiorna il database creando l'area passata come parametro 
    ''' se non è mai stata creata
    ''' </summary>
    ''' <param name="RigaCorrente">riga del literal</param>
    ''' <param name="NomeAreaScarico">area fittizia cui mettere 
    ''' tutte le postazioni il cui sito non è 
    ''' stato definito nel literal Log</param>
    ''' <param name="Organizzazione">itemcode dell'organizzazione</param>
    ''' <param name="NomeOrganizzazione">nome dell'organizzazione</param>
    ''' <param name="Area">parametro ritornato:itemcode dell'area</param>
    ''' <param name="NomeArea">nome dell'area</param>
    ''' <returns>true se tutto è avvento correttamente</returns>
    Public Function CreaAggiornaArea(ByVal RigaCorrente As Integer, _
                                        ByVal NomeAreaScarico As String, _
                                        ByVal Organizzazione As Guid, _
                                        ByVal NomeOrganizzazione As String, _
                                        ByRef Area As Guid, _
                                        ByVal NomeArea As String) As Boolean
        Dim Risultato As Boolean

        Dim ConnessioneDB As SqlClient.SqlConnection
        Dim ComandoSQL As SqlClient.SqlCommand
        Dim Dataset As SqlClient.SqlDataReader = Nothing
        Dim Errore As Boolean = False
        Dim MessaggioErrore As String = ""
        Dim StringaSQL As String = ""
        Dim Messaggio As String = ""

        ' Risultato becomes True only once Area has been assigned: by the dummy-area rule, by
        ' finding the row, or by reading it back after creation. On every False return Area keeps
        ' the value the caller passed in.
        Risultato = False

        '--- Viene Gestinone Area Fittizia 
        If UCase(NomeArea) = UCase(NomeAreaScarico) Or Trim(NomeArea) = "" Then

            ' A name equal to the unload-area name, ignoring case, or a blank name maps to
            ' GUID_SISTEMA with no database access. CreaAggiornaSito and CreaAggiornaBuilding test
            ' Area against this same GUID and return it too, so one such area name marks the whole
            ' branch below it.
            Area = GUID_SISTEMA
            Risultato = True

            Return Risultato

        End If

        '--- Gestione Area 


        ConnessioneDB = New SqlClient.SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDataBase_internal))

        ' The connection uses the form-level server and database fields, not parameters, so those
        ' fields must be set before this method is called.
        Try
            ConnessioneDB.Open()
        Catch ex As Exception
            Errore = True
            MessaggioErrore = ex.Message
        End Try

        '--- Vede se Area Esiste 
        StringaSQL = "Select SIDArea"
        StringaSQL = StringaSQL & " from Aree"
        StringaSQL = StringaSQL & " where SIDOrganizzazione = '" & Organizzazione.ToString & "'"
        ' The organization key is embedded in the text, while the area name is bound as a
        ' parameter, so names containing quotes match as written.
        StringaSQL = StringaSQL & "   and DescrizioneArea = @DescrizioneArea"

        ComandoSQL = New SqlClient.SqlCommand(StringaSQL, ConnessioneDB)
        ComandoSQL.Parameters.AddWithValue("@DescrizioneArea", NomeArea)

        ' If Open failed, the query is not run. Flow then reaches the error branch below, with
        ' MessaggioErrore holding the Open message.
        If Errore = False Then
            Try
                Dataset = ComandoSQL.ExecuteReader()
            Catch ex As Exception
                Errore = True
                MessaggioErrore = ex.Message
            End Try
        End If

        If Errore = False Then
            With Dataset
                ' The first matching row is kept. With duplicate descriptions under one
                ' organization, whichever row the server returns first wins.
                If .HasRows() Then

                    .Read()

                    Area = .GetGuid(0)

                    Risultato = True
                End If

                ' The reader must be closed before the same connection can run another command,
                ' and the read-back after creation depends on that.
                .Close()
            End With

            If Risultato = False Then

                '--- Creazione Area 

                Messaggio = My.Resources.Creazione_area & " " & NomeOrganizzazione & "\" & NomeArea & "."

                ' The info row is written before the creation call, so the log shows the attempt
                ' even when the procedure then fails.
                ScriviRigaLog(RigaCorrente, TipoRiga:=TipoRigaLog.RIGA_INFO, StringaRiga:=Messaggio)

                ' Success or failure is read afterwards from the wrapper's ErroreProcedura and
                ' DescrizioneErrore members rather than from a return value.
                LogiXSP_internal.SPAreaCreaOModifica(NomeServer_internal, NomeDataBase_internal, _
                                                  False, Organizzazione, GUID_NULLO, _
                                                  NomeArea)

                If LogiXSP_internal.ErroreProcedura Then
                    ' Each error path runs in the same order: resize the grid, show a blocking
                    ' critical message box, let the UI catch up with DoEvents, then add an error
                    ' row under the same line number as the info row.
                    GrigliaDatiVB.AutoResizeColumns()
                    MsgBox(LogiXSP_internal.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    System.Windows.Forms.Application.DoEvents()
                    ScriviRigaLog(RigaCorrente, TipoRiga:=TipoRigaLog.RIGA_ERRORE, StringaRiga:=LogiXSP_internal.DescrizioneErrore)
                Else


                    ' The same SQL text runs again on a fresh command to fetch the key the
                    ' procedure generated. The parameter is added again because the command object
                    ' is replaced.
                    ComandoSQL = New SqlClient.SqlCommand(StringaSQL, ConnessioneDB)
                    ComandoSQL.Parameters.AddWithValue("@DescrizioneArea", NomeArea)

                    Try
                        Dataset = ComandoSQL.ExecuteReader()
                    Catch ex As Exception
                        Errore = True
                        MessaggioErrore = ex.Message
                    End Try

                    If Errore = False Then
                        With Dataset
                            If .HasRows() Then

                                .Read()

                                Area = .GetGuid(0)

                                Risultato = True

                            Else
                                ' Reached when the procedure reported success but the new area
                                ' still cannot be found by name; Risultato stays False.
                                Messaggio = My.Resources.Impossibile_proseguire & ". " & My.Resources.Errore_durante_la_lettura_della_tabella & " Aree"
                                GrigliaDatiVB.AutoResizeColumns()
                                MsgBox(Messaggio, MsgBoxStyle.Critical, My.Resources.Attenzione)
                                System.Windows.Forms.Application.DoEvents()

                                ScriviRigaLog(RigaCorrente, TipoRiga:=TipoRigaLog.RIGA_ERRORE, StringaRiga:=Messaggio)
                            End If

                            .Close()
                        End With
                    Else
                        ' Here the read-back itself failed to execute, and its exception message
                        ' is shown and logged.
                        Messaggio = MessaggioErrore
                        GrigliaDatiVB.AutoResizeColumns()
                        MsgBox(Messaggio, MsgBoxStyle.Critical, My.Resources.Attenzione)
                        System.Windows.Forms.Application.DoEvents()
                        ScriviRigaLog(RigaCorrente, TipoRiga:=TipoRigaLog.RIGA_ERRORE, StringaRiga:=Messaggio)
                    End If

                End If

                '--- Creazione Area 
            End If
        Else
            ' Covers both a failed Open and a failed first lookup, since either one leaves Errore
            ' True with MessaggioErrore set.
            Messaggio = MessaggioErrore
            GrigliaDatiVB.AutoResizeColumns()
            MsgBox(Messaggio, MsgBoxStyle.Critical, My.Resources.Attenzione)
            System.Windows.Forms.Application.DoEvents()
            ScriviRigaLog(RigaCorrente, TipoRiga:=TipoRigaLog.RIGA_ERRORE, StringaRiga:=Messaggio)
        End If

        ' Runs on every non-dummy path, including after a failed Open; closing a SqlConnection
        ' that is not open does nothing.
        ConnessioneDB.Close()

        Return Risultato

    End Function

    ''' <summary>
    ''' aggiorna il database creando il sito passato come parametro 
    ''' se non è mai stata creato
    ''' </summary>
    ''' <param name="RigaCorrente">riga del literal</param>
    ''' <param name="NomeAreaScarico">area fittizia cui mettere 
    ''' tutte le postazioni il cui sito non è 
    ''' stato definito nel literal Log</param>
    ''' <param name="Organizzazione">itemcode dell'organizzazione</param>
    ''' <param name="NomeOrganizzazione">nome dell'organizzazione</param>
    ''' <param name="Area">itemcode dell'Area</param>
    ''' <param name="NomeArea">nome dell'area</param>
    ''' <param name="Sito">parametro ritornato:itemcode del sito</param>
    ''' <param name="NomeSito">nome del sito</param>
    ''' <returns>true se tutto è avvento correttamente</returns>
    Public Function CreaAggiornaSito(ByVal RigaCorrente As Integer, _
                                        ByVal NomeAreaScarico As String, _
                                        ByVal Organizzazione As Guid, _
                                        ByVal NomeOrganizzazione As String, _
                                        ByVal Area As Guid, _
                                        ByVal NomeArea As String, _
                                        ByRef Sito As Guid, _
                                        ByVal NomeSito As String) As Boolean
        Dim Risultato As Boolean

        Dim ConnessioneDB As SqlClient.SqlConnection
        Dim ComandoSQL As SqlClient.SqlCommand
        Dim Dataset As SqlClient.SqlDataReader = Nothing
        Dim Errore As Boolean = False
        Dim MessaggioErrore As String = ""
        Dim StringaSQL As String = ""
        Dim Messaggio As String = ""

        Risultato = False

        '--- Vede se Sito è fittizio 
        If Area = GUID_SISTEMA Then

            ' A site under the system area is itself GUID_SISTEMA and is returned without a
            ' database round trip. This is how a blank or unload area from CreaAggiornaArea
            ' carries down.
            Sito = GUID_SISTEMA

            Risultato = True

            Return Risultato

        End If

        '--- Gestione misto 


        ConnessioneDB = New SqlClient.SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDataBase_internal))

        ' The flow matches CreaAggiornaArea: look up, create through the stored-procedure wrapper
        ' if missing, then look up again to get the generated key.
        Try
            ConnessioneDB.Open()
        Catch ex As Exception
            Errore = True
            MessaggioErrore = ex.Message
        End Try

        '--- Vede se Sito Esiste 
        StringaSQL = "Select SIDSito"
        StringaSQL = StringaSQL & " from Siti"
        StringaSQL = StringaSQL & " where SIDOrganizzazione = '" & Organizzazione.ToString & "'"
        ' The site is matched within both organization and area, so the same site name under
        ' different areas gives separate rows.
        StringaSQL = StringaSQL & "   and SIDArea = '" & Area.ToString & "'"
        StringaSQL = StringaSQL & "   and DescrizioneSito = @DescrizioneSito"

        ComandoSQL = New SqlClient.SqlCommand(StringaSQL, ConnessioneDB)
        ' If(NomeSito, "") binds an empty description when the name is Nothing. ADO.NET treats a
        ' parameter whose value is Nothing as not supplied, and the command would fail.
        ComandoSQL.Parameters.AddWithValue("@DescrizioneSito", If(NomeSito, ""))

        If Errore = False Then
            Try
                Dataset = ComandoSQL.ExecuteReader()
            Catch ex As Exception
                Errore = True
                MessaggioErrore = ex.Message
            End Try
        End If

        If Errore = False Then
            With Dataset
                If .HasRows() Then

                    .Read()

                    Sito = .GetGuid(0)

                    Risultato = True
                End If

                .Close()
            End With

            If Risultato = False Then

                '--- Creazione Sito 

                Messaggio = My.Resources.Creazione_sito & " " & NomeOrganizzazione & "\" & NomeArea & "\" & NomeSito & "."

                ' The message shows the path organization\area\site, so the log tells which branch
                ' was extended.
                ScriviRigaLog(RigaCorrente, TipoRiga:=TipoRigaLog.RIGA_INFO, StringaRiga:=Messaggio)

                ' The new site is created under the organization and area keys this method
                ' received.
                LogiXSP_internal.SPSitoCreaOModifica(NomeServer_internal, NomeDataBase_internal, _
                                                  False, _
                                                  Organizzazione, Area, _
                                                  GUID_NULLO, _
                                                  NomeSito)

                If LogiXSP_internal.ErroreProcedura Then
                    GrigliaDatiVB.AutoResizeColumns()
                    MsgBox(LogiXSP_internal.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    System.Windows.Forms.Application.DoEvents()
                    ScriviRigaLog(RigaCorrente, TipoRiga:=TipoRigaLog.RIGA_ERRORE, StringaRiga:=LogiXSP_internal.DescrizioneErrore)
                Else


                    ComandoSQL = New SqlClient.SqlCommand(StringaSQL, ConnessioneDB)
                    ComandoSQL.Parameters.AddWithValue("@DescrizioneSito", If(NomeSito, ""))

                    Try
                        Dataset = ComandoSQL.ExecuteReader()
                    Catch ex As Exception
                        Errore = True
                        MessaggioErrore = ex.Message
                    End Try

                    If Errore = False Then
                        With Dataset
                            If .HasRows() Then

                                .Read()

                                Sito = .GetGuid(0)

                                Risultato = True

                            Else
                                ' The table name appended to the message tells which level could
                                ' not be read back after creation.
                                Messaggio = My.Resources.Impossibile_proseguire & ". " & My.Resources.Errore_durante_la_lettura_della_tabella & " Siti"
                                GrigliaDatiVB.AutoResizeColumns()
                                MsgBox(Messaggio, MsgBoxStyle.Critical, My.Resources.Attenzione)
                                System.Windows.Forms.Application.DoEvents()
                                ScriviRigaLog(RigaCorrente, TipoRiga:=TipoRigaLog.RIGA_ERRORE, StringaRiga:=Messaggio)
                            End If

                            .Close()
                        End With
                    Else
                        Messaggio = MessaggioErrore
                        GrigliaDatiVB.AutoResizeColumns()
                        MsgBox(Messaggio, MsgBoxStyle.Critical, My.Resources.Attenzione)
                        System.Windows.Forms.Application.DoEvents()
                        ScriviRigaLog(RigaCorrente, TipoRiga:=TipoRigaLog.RIGA_ERRORE, StringaRiga:=Messaggio)

                    End If

                End If

                '--- Creazione Sito 
            End If
        Else
            Messaggio = MessaggioErrore
            GrigliaDatiVB.AutoResizeColumns()
            MsgBox(Messaggio, MsgBoxStyle.Critical, My.Resources.Attenzione)
            System.Windows.Forms.Application.DoEvents()
            ScriviRigaLog(RigaCorrente, TipoRiga:=TipoRigaLog.RIGA_ERRORE, StringaRiga:=Messaggio)

        End If

        ' Sito is left as passed in whenever the result is False, so its value is meaningful only
        ' when True is returned.
        ConnessioneDB.Close()

        Return Risultato

    End Function

    ''' <summary>
    ''' aggiorna il database creando il Building passato come parametro 
    ''' se non è mai stata creato
    ''' </summary>
    ''' <param name="RigaCorrente">riga del literal</param>
    ''' <param name="NomeAreaScarico">area fittizia cui mettere 
    ''' tutte le postazioni il cui sito non è 
    ''' stato definito nel literal Log</param>
    ''' <param name="Organizzazione">itemcode dell'organizzazione</param>
    ''' <param name="NomeOrganizzazione">nome dell'organizzazione</param>
    ''' <param name="Area">itemcode dell'Area</param>
    ''' <param name="NomeArea">nome dell'area</param>
    ''' <param name="Sito">itemCode del sito</param>
    ''' <param name="NomeSito">nome del sito</param>
    ''' <param name="Building">parametro ritornato:itemcode del Building</param>
    ''' <param name="NomeBuilding">nome del Building</param>
    ''' <returns>true se tutto è avvento correttamente</returns>
    Public Function CreaAggiornaBuilding(ByVal RigaCorrente As Integer, _
                                        ByVal NomeAreaScarico As String, _
                                        ByVal Organizzazione As Guid, _
                                        ByVal NomeOrganizzazione As String, _
                                        ByVal Area As Guid, _
                                        ByVal NomeArea As String, _
                                        ByVal Sito As Guid, _
                                        ByVal NomeSito As String, _
                                        ByRef Building As Guid, _
                                        ByVal NomeBuilding As String) As Boolean
        Dim Risultato As Boolean

        Dim ConnessioneDB As SqlClient.SqlConnection
        Dim ComandoSQL As SqlClient.SqlCommand
        Dim Dataset As SqlClient.SqlDataReader = Nothing
        Dim Errore As Boolean = False
        Dim MessaggioErrore As String = ""
        Dim StringaSQL As String = ""
        Dim Messaggio As String = ""

        Risultato = False

        '--- Vede se Building è fittizio 
        If Area = GUID_SISTEMA Then

            ' The dummy test looks at Area, not Sito: any building under the system area becomes
            ' GUID_SISTEMA, matching what CreaAggiornaSito returns for that same area.
            Building = GUID_SISTEMA
            Risultato = True

            Return Risultato

        End If

        '--- Gestione misto 


        ConnessioneDB = New SqlClient.SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDataBase_internal))

        ' The connection again comes from the form's server and database fields. Each of these
        ' methods opens and closes its own connection per call.
        Try
            ConnessioneDB.Open()
        Catch ex As Exception
            Errore = True
            MessaggioErrore = ex.Message
        End Try

        '--- Vede se Building Esiste 
        StringaSQL = "Select SIDBuilding"
        StringaSQL = StringaSQL & " from Buildings"
        StringaSQL = StringaSQL & " where SIDOrganizzazione = '" & Organizzazione.ToString & "'"
        StringaSQL = StringaSQL & "   and SIDArea = '" & Area.ToString & "'"
        ' All three parent keys narrow the search, so a building name is matched only within one
        ' site.
        StringaSQL = StringaSQL & "   and SIDSito = '" & Sito.ToString & "'"
        StringaSQL = StringaSQL & "   and DescrizioneBuilding = @DescrizioneBuilding"

        ComandoSQL = New SqlClient.SqlCommand(StringaSQL, ConnessioneDB)
        ' The empty-string fallback keeps the parameter supplied when NomeBuilding is Nothing.
        ComandoSQL.Parameters.AddWithValue("@DescrizioneBuilding", If(NomeBuilding, ""))

        If Errore = False Then
            Try
                Dataset = ComandoSQL.ExecuteReader()
            Catch ex As Exception
                Errore = True
                MessaggioErrore = ex.Message
            End Try
        End If

        If Errore = False Then
            With Dataset
                If .HasRows() Then

                    .Read()

                    Building = .GetGuid(0)

                    Risultato = True
                End If

                .Close()
            End With

            If Risultato = False Then

                '--- Creazione Building 

                Messaggio = My.Resources.Creazione_building & " " & NomeOrganizzazione & "\" & NomeArea & "\" & NomeSito & "\" & NomeBuilding & "."

                ' Logged before creation, using the four-level path.
                ScriviRigaLog(RigaCorrente, TipoRiga:=TipoRigaLog.RIGA_INFO, StringaRiga:=Messaggio)

                ' Organization, area and site keys are passed positionally, followed by GUID_NULLO
                ' and the name. Their order must match the wrapper's signature, since nothing here
                ' names them.
                LogiXSP_internal.SPBuildingCreaOModifica(NomeServer_internal, NomeDataBase_internal, _
                                                  False, _
                                                  Organizzazione, Area, Sito, GUID_NULLO, _
                                                  NomeBuilding)

                ' On a procedure error Building keeps its incoming value, and the method returns
                ' False after logging.
                If LogiXSP_internal.ErroreProcedura Then
                    GrigliaDatiVB.AutoResizeColumns()
                    MsgBox(LogiXSP_internal.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    System.Windows.Forms.Application.DoEvents()
                    ScriviRigaLog(RigaCorrente, TipoRiga:=TipoRigaLog.RIGA_ERRORE, StringaRiga:=LogiXSP_internal.DescrizioneErrore)
                Else


                    ' A second lookup confirms the creation and reads the generated key. If it
                    ' finds nothing, a read error for Buildings is logged.
                    ComandoSQL = New SqlClient.SqlCommand(StringaSQL, ConnessioneDB)
                    ComandoSQL.Parameters.AddWithValue("@DescrizioneBuilding", If(NomeBuilding, ""))

                    Try
                        Dataset = ComandoSQL.ExecuteReader()
                    Catch ex As Exception
                        Errore = True
                        MessaggioErrore = ex.Message
                    End Try

                    If Errore = False Then
                        With Dataset
                            If .HasRows() Then

                                .Read()

                                Building = .GetGuid(0)

                                Risultato = True

                            Else
                                Messaggio = My.Resources.Impossibile_proseguire & ". " & My.Resources.Errore_durante_la_lettura_della_tabella & " Buildings"
                                GrigliaDatiVB.AutoResizeColumns()
                                MsgBox(Messaggio, MsgBoxStyle.Critical, My.Resources.Attenzione)
                                System.Windows.Forms.Application.DoEvents()
                                ScriviRigaLog(RigaCorrente, TipoRiga:=TipoRigaLog.RIGA_ERRORE, StringaRiga:=Messaggio)
                            End If

                            .Close()
                        End With
                    Else
                        Messaggio = MessaggioErrore
                        GrigliaDatiVB.AutoResizeColumns()
                        MsgBox(Messaggio, MsgBoxStyle.Critical, My.Resources.Attenzione)
                        System.Windows.Forms.Application.DoEvents()
                        ScriviRigaLog(RigaCorrente, TipoRiga:=TipoRigaLog.RIGA_ERRORE, StringaRiga:=Messaggio)

                    End If

                End If

                '--- Creazione Building 
            End If
        Else
            ' Either Open or the first lookup failed, and the message comes from the exception
            ' that set Errore.
            Messaggio = MessaggioErrore
            GrigliaDatiVB.AutoResizeColumns()
            MsgBox(Messaggio, MsgBoxStyle.Critical, My.Resources.Attenzione)
            System.Windows.Forms.Application.DoEvents()
            ScriviRigaLog(RigaCorrente, TipoRiga:=TipoRigaLog.RIGA_ERRORE, StringaRiga:=Messaggio)

        End If

        ' Ends the connection opened at the start of this call. The reader has already been closed
        ' in every branch that opened one.
        ConnessioneDB.Close()

        Return Risultato

    End Function

End Class
