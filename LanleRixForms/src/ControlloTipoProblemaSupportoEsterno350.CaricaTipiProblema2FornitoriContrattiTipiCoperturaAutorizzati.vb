' Builds the child nodes that list coverage types under a supplier-contract node in the tree view,
' and adds the tree's root node for the third-level problem types. The loader takes the supplier
' and contract ids from the parent node's tag and opens one SQL connection. On it, three queries
' run in turn: a check for a row whose cover id is the null guid, then a single row shown as the
' default, then every other row, ordered by description. Each step runs only while a shared
' failure flag is still false. Each reader is closed before the next command runs, because a
' SqlConnection normally allows only one open reader at a time. Unauthorized covers are shown
' grayed, struck through and with the forbidden-cover icon.
Imports System
Imports System.Text

Imports System.Data
Imports System.Data.SqlClient
Imports System.Data.SqlTypes
Imports Microsoft.Win32

Imports LanleRix.StoredProcedures
Imports LanleRix.StoredProcedures.StoredProcedure
Imports LanleRix.StoredProcedures.StoredProcedureStruttura
Imports LanleRix.StoredProcedures.StoredProcedureStruttura.ModuloStored
Imports LanleRix.Registry.ModuloRegistry
Imports LanleRix.ModuliComuni.ModuloFunzioni
Imports LanleRix.ModuliComuni.ModuloDB
Imports LanleRix.ModuliComuni.ModuloLog
Imports LanleRix.ModuliComuni.ModuloFiltro
Imports LanleRix.ModuliComuni.ModuloColonna
Imports LanleRix.ModuliComuni.ModuloEtichetta
Imports LanleRix.ModuliComuni.ModuloFont
Imports LanleRix.ModuliStampa.ModuloIntestazione
Imports LanleRix.ModuliStampa.ModuloElencoColonne
Imports LanleRix.ModuliStampa.ModuloStampaElenco
Imports LanleRix.ModuliStampa.ModuloStampaDettaglio
Imports LanleRix.ModuliStampa.ModuloStampaGrafica
Imports LanleRix.ModuliStampa.ModuloStampaLibero


Partial Public Class ControlloTipoProblemaSupportoEsterno350
    Inherits LanleRix.Forms._ControlloTipoProblemaGenerico350

#Region "Treeview Fornitori Contratti Autorizzati"
    ''' <summary>
    ''' Replaces the children of NodoPadre with up to three kinds of nodes, in this order: the
    ''' catch-all node, one default node, then the remaining covers sorted by description.
    ''' NodoPadre.Tag must already hold an object exposing SIDFornitore and SIDContratto, since both
    ''' are read late-bound on entry and fail otherwise. A SQL error shows a message box and stops
    ''' loading, keeping only the nodes added before it.
    ''' </summary>
    Private Sub CaricaTipiProblema2FornitoriContrattiTipiCoperturaAutorizzati(ByRef NodoPadre As TreeNode)
        ' Reset to 0 before each row and advanced after each field, so the three values are read
        ' at columns 0, 1 and 2, matching the select list.
        Dim NumeroColonna As Integer = 0
        Dim Connessione As SqlConnection
        Dim Comando As SqlCommand
        Dim Reader As SqlDataReader = Nothing
        ' One flag is shared by the connection and all three queries. Once it is true every later
        ' step is skipped, and nothing resets it within a call.
        Dim ErroreComando As Boolean = False
        Dim Sql As String = ""

        ' These two ids are reused in every WHERE clause and copied into the tag of each child
        ' node created below.
        Dim SIDFornitore As Guid = NodoPadre.Tag.SIDFornitore
        Dim SIDContratto As Guid = NodoPadre.Tag.SIDContratto
        Dim SIDCopertura As Guid = GUID_NULLO
        Dim Descrizione As String = ""
        Dim Autorizzato As Boolean = False
        Dim NodoTrovato As TreeNode

        ' If opening fails, the flag stays true and the Try below is never entered, so the
        ' existing children of NodoPadre stay as they were.
        Connessione = New SqlConnection(LogiXSP.StringaConnessione(NomeServer, NomeDatabase))
        Try
            Connessione.Open()
        Catch ex As Exception
            ErroreComando = True
            MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try
        If (ErroreComando = False) Then
            Try
            ' Clearing first makes a reload replace the children rather than append to them.
            NodoPadre.Nodes.Clear()


            ' Query 1 only tests whether a row exists whose SIDCopertura is the null guid; such a
            ' row produces the catch-all node. Nothing is read from its columns.
            Sql = "select SIDCopertura"
            Sql &= " from TipiProblema2FornitoriContrattiTipiCoperturaAutorizzati"
            ' Guid.ToString gives the 36-character hyphenated form, which is placed between quotes
            ' as a string literal in the SQL text.
            Sql &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
            Sql &= "   and SIDTipoProblema1 = '" & SIDTipoProblema1.ToString & "'"
            Sql &= "   and SIDTipoProblema2 = '" & SIDTipoProblema2.ToString & "'"
            Sql &= "   and SIDFornitore = '" & SIDFornitore.ToString & "'"
            Sql &= "   and SIDContratto = '" & SIDContratto.ToString & "'"
            Sql &= "   and SIDCopertura = '" & GUID_NULLO.ToString & "'"
            Comando = New SqlCommand(Sql, Connessione)
            Try
                Reader = Comando.ExecuteReader
            Catch ex As Exception
                ErroreComando = True
                MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End Try
            If (ErroreComando = False) Then
                With Reader
                    ' Only the presence of rows matters here; the reader is never advanced with
                    ' Read.
                    If .HasRows = True Then
                        NodoTrovato = NodoPadre.Nodes.Add(My.Resources.TUTTI_I_TIPI_DI_COPERTURA_AUTORIZZATI_PER_IL_CONTRATTO)
                        ' The tag must be assigned before the next lines write SIDFornitore,
                        ' SIDContratto and SIDCopertura through it late-bound. The catch-all node
                        ' gets the null guid as its cover id, the same value the query matched.
                        NodoTrovato.Tag = New TipoNodo(TipoNodoAlberoStruttura.TipoNodo_TipiCopertura)
                        NodoTrovato.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_COPERTURA)
                        NodoTrovato.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_COPERTURA)
                        NodoTrovato.Tag.SIDFornitore = SIDFornitore
                        NodoTrovato.Tag.SIDContratto = SIDContratto
                        NodoTrovato.Tag.SIDCopertura = GUID_NULLO
                    End If
                    ' This reader has to be closed before the next ExecuteReader on the same
                    ' connection.
                    .Close()
                End With

                'coperture autorizzate
                Sql = "select distinct TipiProblema2FornitoriContrattiTipiCoperturaAutorizzati.SIDCopertura, ContrattiTipiCopertura.DescrizioneCopertura,"
                ' Column 2 is the result of this database function, called with the organization,
                ' both problem-type ids, the null guid and the row's own supplier, contract and
                ' cover. It is read with GetBoolean, so it must come back as a non-null bit. The
                ' inner joins drop rows whose supplier, contract or cover type has no match in
                ' Fornitori, Contratti or ContrattiTipiCopertura.
                Sql &= "  dbo.FNTipoProblemaFornitoreContrattoTipoCoperturaAutorizzato('" & SIDOrganizzazione.ToString & "',"
                Sql &= "        '" & SIDTipoProblema1.ToString & "',"
                Sql &= "        '" & SIDTipoProblema2.ToString & "',"
                Sql &= "        '" & GUID_NULLO.ToString & "',"
                Sql &= "        TipiProblema2FornitoriContrattiTipiCoperturaAutorizzati.SIDFornitore,"
                Sql &= "        TipiProblema2FornitoriContrattiTipiCoperturaAutorizzati.SIDContratto,"
                Sql &= "        TipiProblema2FornitoriContrattiTipiCoperturaAutorizzati.SIDCopertura)"
                Sql &= " from TipiProblema2FornitoriContrattiTipiCoperturaAutorizzati"
                Sql &= " inner join Fornitori"
                Sql &= "   on TipiProblema2FornitoriContrattiTipiCoperturaAutorizzati.SIDOrganizzazione = Fornitori.SIDOrganizzazione"
                Sql &= "   and TipiProblema2FornitoriContrattiTipiCoperturaAutorizzati.SIDFornitore = Fornitori.SIDFornitore"
                Sql &= " inner join Contratti"
                Sql &= "   on TipiProblema2FornitoriContrattiTipiCoperturaAutorizzati.SIDOrganizzazione = Contratti.SIDOrganizzazione"
                Sql &= "   and TipiProblema2FornitoriContrattiTipiCoperturaAutorizzati.SIDFornitore = Contratti.SIDFornitore"
                Sql &= "   and TipiProblema2FornitoriContrattiTipiCoperturaAutorizzati.SIDContratto = Contratti.SIDContratto"
                Sql &= " inner join ContrattiTipiCopertura"
                Sql &= "   on TipiProblema2FornitoriContrattiTipiCoperturaAutorizzati.SIDOrganizzazione = ContrattiTipiCopertura.SIDOrganizzazione"
                Sql &= "   and TipiProblema2FornitoriContrattiTipiCoperturaAutorizzati.SIDFornitore = ContrattiTipiCopertura.SIDFornitore"
                Sql &= "   and TipiProblema2FornitoriContrattiTipiCoperturaAutorizzati.SIDContratto = ContrattiTipiCopertura.SIDContratto"
                Sql &= "   and TipiProblema2FornitoriContrattiTipiCoperturaAutorizzati.SIDCopertura = ContrattiTipiCopertura.SIDCopertura"
                Sql &= " where TipiProblema2FornitoriContrattiTipiCoperturaAutorizzati.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                Sql &= "   and TipiProblema2FornitoriContrattiTipiCoperturaAutorizzati.SIDTipoProblema1 = '" & SIDTipoProblema1.ToString & "'"
                Sql &= "   and TipiProblema2FornitoriContrattiTipiCoperturaAutorizzati.SIDTipoProblema2 = '" & SIDTipoProblema2.ToString & "'"
                Sql &= "   and TipiProblema2FornitoriContrattiTipiCoperturaAutorizzati.SIDFornitore = '" & SIDFornitore.ToString & "'"
                Sql &= "   and TipiProblema2FornitoriContrattiTipiCoperturaAutorizzati.SIDContratto = '" & SIDContratto.ToString & "'"
                ' This query keeps rows whose SIDCopertura equals the contract id. Query 3 uses
                ' the same text with <>, so a joined row appears in either query 2 or query 3,
                ' never both.
                Sql &= "   and TipiProblema2FornitoriContrattiTipiCoperturaAutorizzati.SIDCopertura = '" & SIDContratto.ToString & "'"
                Sql &= " order by ContrattiTipiCopertura.DescrizioneCopertura"
                Comando = New SqlCommand(Sql, Connessione)

                Try
                    Reader = Comando.ExecuteReader
                Catch ex As Exception
                    ErroreComando = True
                    MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                End Try

                If (ErroreComando = False) Then
                    With Reader
                        If .HasRows = True Then
                            ' Only the first row is read; any other rows matching this filter are
                            ' ignored.
                            .Read()

                            NumeroColonna = 0
                            SIDCopertura = .GetGuid(NumeroColonna)
                            NumeroColonna += 1

                            ' Trim removes padding before the suffix is appended. For example, a
                            ' stored "Base   " becomes "Base" followed by a space and the
                            ' Predefinita resource text in parentheses.
                            Descrizione = .GetString(NumeroColonna).Trim & " (" & My.Resources.Predefinita & ")"
                            NumeroColonna += 1

                            ' GetBoolean throws if the function returns DBNull; such an exception
                            ' is not caught here and leaves the method through the Finally below.
                            Autorizzato = .GetBoolean(NumeroColonna)

                            NodoTrovato = NodoPadre.Nodes.Add(Descrizione)
                            NodoTrovato.Tag = New TipoNodo(TipoNodoAlberoStruttura.TipoNodo_TipiCopertura)
                            NodoTrovato.Tag.SIDFornitore = SIDFornitore
                            NodoTrovato.Tag.SIDContratto = SIDContratto
                            NodoTrovato.Tag.SIDCopertura = SIDCopertura

                            ' Unauthorized covers get gray text and a font with Strikeout added to
                            ' the tree's current style; for example, a Bold tree font becomes Bold
                            ' plus Strikeout. Authorized covers keep the tree's default font and
                            ' color.
                            If Autorizzato = False Then
                                NodoTrovato.ForeColor = Color.Gray
                                NodoTrovato.NodeFont = New Font(TreeViewFornitoriContrattiAutorizzati.Font, _
                                                                TreeViewFornitoriContrattiAutorizzati.Font.Style Or FontStyle.Strikeout)

                                ' IndexOfKey returns -1 when the key is missing from the image
                                ' list.
                                NodoTrovato.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_COPERTURA_VIETATA)
                                NodoTrovato.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_COPERTURA_VIETATA)
                            Else
                                NodoTrovato.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_COPERTURA)
                                NodoTrovato.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_COPERTURA)
                            End If
                        End If

                        ' Closed for the same reason as the first reader, before query 3 runs on
                        ' this connection.
                        .Close()
                    End With

                    ' Query 3 is the same as query 2 except for the final SIDCopertura condition.
                    ' Changes to the joins or to the function arguments must be made in both.
                    Sql = "select distinct TipiProblema2FornitoriContrattiTipiCoperturaAutorizzati.SIDCopertura, ContrattiTipiCopertura.DescrizioneCopertura,"
                    Sql &= "  dbo.FNTipoProblemaFornitoreContrattoTipoCoperturaAutorizzato('" & SIDOrganizzazione.ToString & "',"
                    Sql &= "        '" & SIDTipoProblema1.ToString & "',"
                    Sql &= "        '" & SIDTipoProblema2.ToString & "',"
                    Sql &= "        '" & GUID_NULLO.ToString & "',"
                    Sql &= "        TipiProblema2FornitoriContrattiTipiCoperturaAutorizzati.SIDFornitore,"
                    Sql &= "        TipiProblema2FornitoriContrattiTipiCoperturaAutorizzati.SIDContratto,"
                    Sql &= "        TipiProblema2FornitoriContrattiTipiCoperturaAutorizzati.SIDCopertura)"
                    Sql &= " from TipiProblema2FornitoriContrattiTipiCoperturaAutorizzati"
                    Sql &= " inner join Fornitori"
                    Sql &= "   on TipiProblema2FornitoriContrattiTipiCoperturaAutorizzati.SIDOrganizzazione = Fornitori.SIDOrganizzazione"
                    Sql &= "   and TipiProblema2FornitoriContrattiTipiCoperturaAutorizzati.SIDFornitore = Fornitori.SIDFornitore"
                    Sql &= " inner join Contratti"
                    Sql &= "   on TipiProblema2FornitoriContrattiTipiCoperturaAutorizzati.SIDOrganizzazione = Contratti.SIDOrganizzazione"
                    Sql &= "   and TipiProblema2FornitoriContrattiTipiCoperturaAutorizzati.SIDFornitore = Contratti.SIDFornitore"
                    Sql &= "   and TipiProblema2FornitoriContrattiTipiCoperturaAutorizzati.SIDContratto = Contratti.SIDContratto"
                    Sql &= " inner join ContrattiTipiCopertura"
                    Sql &= "   on TipiProblema2FornitoriContrattiTipiCoperturaAutorizzati.SIDOrganizzazione = ContrattiTipiCopertura.SIDOrganizzazione"
                    Sql &= "   and TipiProblema2FornitoriContrattiTipiCoperturaAutorizzati.SIDFornitore = ContrattiTipiCopertura.SIDFornitore"
                    Sql &= "   and TipiProblema2FornitoriContrattiTipiCoperturaAutorizzati.SIDContratto = ContrattiTipiCopertura.SIDContratto"
                    Sql &= "   and TipiProblema2FornitoriContrattiTipiCoperturaAutorizzati.SIDCopertura = ContrattiTipiCopertura.SIDCopertura"
                    Sql &= " where TipiProblema2FornitoriContrattiTipiCoperturaAutorizzati.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    Sql &= "   and TipiProblema2FornitoriContrattiTipiCoperturaAutorizzati.SIDTipoProblema1 = '" & SIDTipoProblema1.ToString & "'"
                    Sql &= "   and TipiProblema2FornitoriContrattiTipiCoperturaAutorizzati.SIDTipoProblema2 = '" & SIDTipoProblema2.ToString & "'"
                    Sql &= "   and TipiProblema2FornitoriContrattiTipiCoperturaAutorizzati.SIDFornitore = '" & SIDFornitore.ToString & "'"
                    Sql &= "   and TipiProblema2FornitoriContrattiTipiCoperturaAutorizzati.SIDContratto = '" & SIDContratto.ToString & "'"
                    ' This is the complement of query 2's last condition.
                    Sql &= "   and TipiProblema2FornitoriContrattiTipiCoperturaAutorizzati.SIDCopertura <> '" & SIDContratto.ToString & "'"
                    Sql &= " order by ContrattiTipiCopertura.DescrizioneCopertura"
                    Comando = New SqlCommand(Sql, Connessione)

                    Try
                        Reader = Comando.ExecuteReader
                    Catch ex As Exception
                        ErroreComando = True
                        MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    End Try

                    If (ErroreComando = False) Then
                        With Reader
                            If .HasRows = True Then
                                ' Every row becomes a node, appended after the default node in
                                ' description order. These nodes get no suffix on their captions.
                                While .Read
                                    NumeroColonna = 0
                                    SIDCopertura = .GetGuid(NumeroColonna)
                                    NumeroColonna += 1

                                    Descrizione = .GetString(NumeroColonna).Trim
                                    NumeroColonna += 1

                                    Autorizzato = .GetBoolean(NumeroColonna)

                                    NodoTrovato = NodoPadre.Nodes.Add(Descrizione)
                                    NodoTrovato.Tag = New TipoNodo(TipoNodoAlberoStruttura.TipoNodo_TipiCopertura)
                                    NodoTrovato.Tag.SIDFornitore = SIDFornitore
                                    NodoTrovato.Tag.SIDContratto = SIDContratto
                                    NodoTrovato.Tag.SIDCopertura = SIDCopertura

                                    ' Same styling rule as the default node: gray and struck
                                    ' through with the forbidden icon when the flag is false,
                                    ' otherwise the plain cover icon.
                                    If Autorizzato = False Then
                                        NodoTrovato.ForeColor = Color.Gray
                                        NodoTrovato.NodeFont = New Font(TreeViewFornitoriContrattiAutorizzati.Font, _
                                                                        TreeViewFornitoriContrattiAutorizzati.Font.Style Or FontStyle.Strikeout)

                                        NodoTrovato.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_COPERTURA_VIETATA)
                                        NodoTrovato.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_COPERTURA_VIETATA)
                                    Else
                                        NodoTrovato.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_COPERTURA)
                                        NodoTrovato.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_COPERTURA)
                                    End If
                                End While
                            End If

                            ' Closing here leaves the Finally's extra Close on an already closed
                            ' reader, which has no effect.
                            .Close()
                        End With
                    End If
                End If
            End If

            Finally
            ' This line is reached after a failed query as well, because the check that leads here
            ' is made only once. The connection is therefore closed whenever it was opened, also
            ' when an exception escapes the reading code.
            If Reader IsNot Nothing Then Reader.Close()
            ' Reached on success and on failure after a successful open. It also runs when one of
            ' the Get calls above throws, so the connection is not left open in that case.
            Connessione.Close()
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Adds a new top-level node to TreeViewFornitoriContrattiAutorizzati without clearing the
    ''' existing ones, so calling this twice produces two roots. The root's tag only records its
    ''' node kind; no supplier, contract or cover id is set on it.
    ''' </summary>
    Private Sub CaricaTipiProblema3FornitoriAutorizzati_NodoRadice()
        Dim NodoTrovato As TreeNode

        ' The caption comes from the resource file, so it follows the resource culture in use.
        Dim Descrizione As String = My.Resources.Radice

        NodoTrovato = TreeViewFornitoriContrattiAutorizzati.Nodes.Add(Descrizione)
        NodoTrovato.Tag = New TipoNodo(TipoNodoAlberoStruttura.TipoNodo_TipiProblema3)
        NodoTrovato.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_TIPO_PROBLEMA3)
        NodoTrovato.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_TIPO_PROBLEMA3)

        ' The root is passed to this loader before Expand, so the expansion shows whatever
        ' children the call leaves under it.
        CaricaTipiProblema3FornitoriAutorizzati(NodoTrovato)

        NodoTrovato.Expand()
    End Sub


#End Region


End Class
