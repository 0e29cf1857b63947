' Fills a tree node with the support group types allowed to close one third-level problem type,
' within an organization and its two parent problem types. All three queries run in turn on one
' SQL connection and share an error flag, so a failure in one stops the later ones. The first
' query only checks whether a row keyed by the null Guid exists; if so, a catch-all node for
' elements authorized on the parent is added. The second query adds the system group, marked as
' the default. The third adds every other group in order of description. Each group node is styled
' by a database function's answer and then given its own children.
Imports LanleRix.StoredProcedures
Imports LanleRix.ModuliStampa
Imports LanleRix.ModuliComuni
Imports LanleRix.ImageControls
Imports LanleRix.Registry
Imports DormeNix.Metadata
Imports System.ServiceProcess
Imports System.Data.SqlClient
Imports System.Text
Imports DormeNix.RemoteMethods
Imports BrariDex.MetodiRemoti
Imports LanleRixCon.MetodiRemoti
Imports LanleRix.IconeHardware

Partial Public Class ControlloTipoProblemaSupportoInterno350
	Inherits Forms._ControlloTipoProblemaGenerico350

#Region " Membri "

#End Region

#Region " Metodi "

    ''' <summary>
    ''' Empties NodoPadre and rebuilds its children from the database. The organization and the
    ''' three problem type keys come from the form's state, so they must be set before the call.
    ''' Errors are shown in a message box and not raised; on error the node may be left empty or
    ''' part filled.
    ''' </summary>
    Public Sub CaricaTipiProblema3GruppiSupportoAutorizzatiChiusuraTipiGruppoSupporto1(ByRef NodoPadre As TreeNode)
        ' Column index into the current reader row: 0 is the group key, 1 the description and 2
        ' the function's flag, matching the select lists below.
        Dim Contatore As Integer = 0
        Dim Connessione As SqlConnection
        Dim Comando As SqlCommand
        ' Starts as Nothing and is set back to Nothing after each Close, so the Finally block
        ' closes only a reader that is still open.
        Dim Lettore As SqlDataReader = Nothing
        ' Set by any failing step, and every later step is skipped while it is True.
        Dim ErroreDB As Boolean
        Dim StringaSQL As String = ""
        Dim SIDTipoGruppoSupporto1 As Guid = GUID_NULLO
        Dim DescrizioneTipoGruppoSupporto1 As String
        Dim Nuovo As TreeNode
        ' Result of FNTipoProblemaGruppoSupportoAutorizzatoChiusura for the row being read; False
        ' gives the greyed, struck-out, forbidden look.
        Dim AutorizzazionePredefinita As Boolean = False

        ' Server and database names build the connection string; the Open below is guarded so that
        ' a failure only sets the flag and shows the message.
        Connessione = New SqlConnection(LogiXSP.StringaConnessione(NomeServer, NomeDatabase))
        Try
            Connessione.Open()
        Catch ex As Exception
            ErroreDB = True
            MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
        End Try
        ' If Open failed, nothing further happens: the children of NodoPadre are not even cleared.
        If Not ErroreDB Then
            Try
            ' Clearing comes before the first query, so a query that fails leaves the node without
            ' the children it had before.
            NodoPadre.Nodes.Clear()

            ' A row whose group key equals the null Guid stands for "all elements authorized by
            ' the parent"; only whether such a row exists matters, not how many there are.
            StringaSQL = "select SIDTipoGruppoSupporto1"
            StringaSQL &= " from TipiProblema3GruppiSupportoAutorizzatiChiusura"
            StringaSQL &= " where SIDOrganizzazione = @SIDOrganizzazione"
            StringaSQL &= "   and SIDTipoProblema1 = @SIDTipoProblema1"
            StringaSQL &= "   and SIDTipoProblema2 = @SIDTipoProblema2"
            StringaSQL &= "   and SIDTipoProblema3 = @SIDTipoProblema3"
            StringaSQL &= "   and SIDTipoGruppoSupporto1 = @GuidNullo"

            Comando = New SqlCommand(StringaSQL, Connessione)
            ' Every Guid is passed as its string form, so the database has to convert it to
            ' compare it with the key columns.
            Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione.ToString)
            Comando.Parameters.AddWithValue("@SIDTipoProblema1", SIDTipoProblema1.ToString)
            Comando.Parameters.AddWithValue("@SIDTipoProblema2", SIDTipoProblema2.ToString)
            Comando.Parameters.AddWithValue("@SIDTipoProblema3", SIDTipoProblema3.ToString)
            Comando.Parameters.AddWithValue("@GuidNullo", GUID_NULLO.ToString)

            'Carica l'istanza
            Try
                Lettore = Comando.ExecuteReader
            Catch ex As Exception
                ErroreDB = True
                MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
            End Try
            If Not ErroreDB Then
                With Lettore
                    ' One catch-all node at most, however many rows match; its tag holds the null
                    ' Guid so later code can tell it from a real group.
                    If .HasRows Then
                        Nuovo = NodoPadre.Nodes.Add(My.Resources.Resources.TUTTI_GLI_ELEMENTI_AUTORIZZATI_PER_L_OGGETTO_GENITORE)
                        Nuovo.Tag = New TipoNodo(TipoNodoAlberoStruttura.TipiProblema3GruppiSupportoAutorizzatiChiusuraTipoNodo)
                        Nuovo.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_TIPO_GRUPPOSUPPORTO1)
                        Nuovo.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_TIPO_GRUPPOSUPPORTO1)
                        ' Tag is typed Object, so this property set is late bound on the TipoNodo
                        ' just assigned.
                        Nuovo.Tag.SIDTipoGruppoSupporto1 = GUID_NULLO
                    End If
                End With
                ' The reader has to be closed before the next command runs on the same connection.
                Lettore.Close()
                Lettore = Nothing

                ' Second query: the join with TipiGruppoSupporto1 brings in the description, and
                ' the scalar function gives the authorization flag for each group key.
                StringaSQL = "select distinct TipiProblema3GruppiSupportoAutorizzatiChiusura.SIDTipoGruppoSupporto1, TipiGruppoSupporto1.DescrizioneTipoGruppoSupporto1,"
                ' The function gets the organization, the first two problem type keys, the null
                ' Guid, the row's group key and the null Guid twice more, in that order.
                StringaSQL &= "   dbo.FNTipoProblemaGruppoSupportoAutorizzatoChiusura(@SIDOrganizzazione,"
                StringaSQL &= "         @SIDTipoProblema1,"
                StringaSQL &= "         @SIDTipoProblema2,"
                StringaSQL &= "         @GuidNullo,"
                StringaSQL &= "         TipiProblema3GruppiSupportoAutorizzatiChiusura.SIDTipoGruppoSupporto1,"
                StringaSQL &= "         @GuidNullo,"
                StringaSQL &= "         @GuidNullo)"
                StringaSQL &= " from TipiProblema3GruppiSupportoAutorizzatiChiusura"
                StringaSQL &= " inner join TipiGruppoSupporto1"
                StringaSQL &= "   on TipiProblema3GruppiSupportoAutorizzatiChiusura.SIDOrganizzazione = TipiGruppoSupporto1.SIDOrganizzazione"
                StringaSQL &= "   and TipiProblema3GruppiSupportoAutorizzatiChiusura.SIDTipoGruppoSupporto1 = TipiGruppoSupporto1.SIDTipoGruppoSupporto1"
                StringaSQL &= " where TipiProblema3GruppiSupportoAutorizzatiChiusura.SIDOrganizzazione = @SIDOrganizzazione"
                StringaSQL &= "   and TipiProblema3GruppiSupportoAutorizzatiChiusura.SIDTipoProblema1 = @SIDTipoProblema1"
                StringaSQL &= "   and TipiProblema3GruppiSupportoAutorizzatiChiusura.SIDTipoProblema2 = @SIDTipoProblema2"
                StringaSQL &= "   and TipiProblema3GruppiSupportoAutorizzatiChiusura.SIDTipoProblema3 = @SIDTipoProblema3"
                ' Together with the next condition, this keeps only the system group's row; the <>
                ' test is redundant unless GUID_SISTEMA equals GUID_NULLO.
                StringaSQL &= "   and TipiProblema3GruppiSupportoAutorizzatiChiusura.SIDTipoGruppoSupporto1 <> @GuidNullo"
                StringaSQL &= "   and TipiProblema3GruppiSupportoAutorizzatiChiusura.SIDTipoGruppoSupporto1 = @GuidSistema"

                Comando = New SqlCommand(StringaSQL, Connessione)
                Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione.ToString)
                Comando.Parameters.AddWithValue("@SIDTipoProblema1", SIDTipoProblema1.ToString)
                Comando.Parameters.AddWithValue("@SIDTipoProblema2", SIDTipoProblema2.ToString)
                Comando.Parameters.AddWithValue("@SIDTipoProblema3", SIDTipoProblema3.ToString)
                Comando.Parameters.AddWithValue("@GuidNullo", GUID_NULLO.ToString)
                Comando.Parameters.AddWithValue("@GuidSistema", GUID_SISTEMA.ToString)
                'Carica l'istanza
                Try
                    Lettore = Comando.ExecuteReader
                Catch ex As Exception
                    ErroreDB = True
                    MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
                End Try
                ' Runs only if the second query did not fail; a query with no rows still lets the
                ' third query run.
                If Not ErroreDB Then
                    With Lettore
                        If .HasRows Then
                            ' Only the first row is read, so the system group gets one node even
                            ' if distinct leaves more than one row.
                            .Read()
                            Contatore = 0
                            SIDTipoGruppoSupporto1 = .GetGuid(Contatore)

                            Contatore += 1
                            ' Trim strips padding from the stored description; the resource suffix
                            ' marks this node as the default group, e.g. "Desk" becomes "Desk (" &
                            ' Predefinito & ")".
                            DescrizioneTipoGruppoSupporto1 = Trim(.GetString(Contatore)) & " (" & My.Resources.Resources.Predefinito & ")"

                            Contatore += 1
                            ' GetBoolean requires the function's column to be a bit type; any
                            ' other type throws here, outside the guarded ExecuteReader.
                            AutorizzazionePredefinita = .GetBoolean(Contatore)

                            Nuovo = NodoPadre.Nodes.Add(DescrizioneTipoGruppoSupporto1)
                            Nuovo.Tag = New TipoNodo(TipoNodoAlberoStruttura.TipiProblema3GruppiSupportoAutorizzatiChiusuraTipoNodo)
                            Nuovo.Tag.SIDTipoGruppoSupporto1 = SIDTipoGruppoSupporto1
                            If Not AutorizzazionePredefinita Then
                                Nuovo.ForeColor = Color.Gray
                                ' The new font takes the tree view's font and adds Strikeout to
                                ' its existing style, so bold or italic settings are kept.
                                Nuovo.NodeFont = New Font(TreeViewGruppiSupportoAutorizzatiChiusura.Font, TreeViewGruppiSupportoAutorizzatiChiusura.Font.Style Or FontStyle.Strikeout)
                                Nuovo.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_TIPO_GRUPPOSUPPORTO1_VIETATO)
                                Nuovo.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_TIPO_GRUPPOSUPPORTO1_VIETATO)
                            Else
                                Nuovo.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_TIPO_GRUPPOSUPPORTO1)
                                Nuovo.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_TIPO_GRUPPOSUPPORTO1)
                            End If

                            ' Loads the next level under this group node while the current reader
                            ' is still open; the group key for the child query is the one stored
                            ' in the node's tag just above.
                            CaricaTipiProblema3GruppiSupportoAutorizzatiChiusuraTipiGruppoSupporto2(Nuovo)
                        End If
                    End With
                    Lettore.Close()
                    Lettore = Nothing

                    ' Third query: the same columns as the second one, but it leaves out both the
                    ' null Guid and the system group, so no group appears twice among the
                    ' children.
                    StringaSQL = "select distinct TipiProblema3GruppiSupportoAutorizzatiChiusura.SIDTipoGruppoSupporto1, TipiGruppoSupporto1.DescrizioneTipoGruppoSupporto1,"
                    StringaSQL &= "   dbo.FNTipoProblemaGruppoSupportoAutorizzatoChiusura(@SIDOrganizzazione,"
                    StringaSQL &= "         @SIDTipoProblema1,"
                    StringaSQL &= "         @SIDTipoProblema2,"
                    StringaSQL &= "         @GuidNullo,"
                    StringaSQL &= "         TipiProblema3GruppiSupportoAutorizzatiChiusura.SIDTipoGruppoSupporto1,"
                    StringaSQL &= "         @GuidNullo,"
                    StringaSQL &= "         @GuidNullo)"
                    StringaSQL &= " from TipiProblema3GruppiSupportoAutorizzatiChiusura"
                    StringaSQL &= " inner join TipiGruppoSupporto1"
                    StringaSQL &= "   on TipiProblema3GruppiSupportoAutorizzatiChiusura.SIDOrganizzazione = TipiGruppoSupporto1.SIDOrganizzazione"
                    StringaSQL &= "   and TipiProblema3GruppiSupportoAutorizzatiChiusura.SIDTipoGruppoSupporto1 = TipiGruppoSupporto1.SIDTipoGruppoSupporto1"
                    StringaSQL &= " where TipiProblema3GruppiSupportoAutorizzatiChiusura.SIDOrganizzazione = @SIDOrganizzazione"
                    StringaSQL &= "   and TipiProblema3GruppiSupportoAutorizzatiChiusura.SIDTipoProblema1 = @SIDTipoProblema1"
                    StringaSQL &= "   and TipiProblema3GruppiSupportoAutorizzatiChiusura.SIDTipoProblema2 = @SIDTipoProblema2"
                    StringaSQL &= "   and TipiProblema3GruppiSupportoAutorizzatiChiusura.SIDTipoProblema3 = @SIDTipoProblema3"
                    StringaSQL &= "   and TipiProblema3GruppiSupportoAutorizzatiChiusura.SIDTipoGruppoSupporto1 <> @GuidNullo"
                    StringaSQL &= "   and TipiProblema3GruppiSupportoAutorizzatiChiusura.SIDTipoGruppoSupporto1 <> @GuidSistema"
                    ' Sorting by description puts the ordinary groups in alphabetical order after
                    ' the catch-all and default nodes, which were added first.
                    StringaSQL &= " order by TipiGruppoSupporto1.DescrizioneTipoGruppoSupporto1"

                    Comando = New SqlCommand(StringaSQL, Connessione)
                    Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione.ToString)
                    Comando.Parameters.AddWithValue("@SIDTipoProblema1", SIDTipoProblema1.ToString)
                    Comando.Parameters.AddWithValue("@SIDTipoProblema2", SIDTipoProblema2.ToString)
                    Comando.Parameters.AddWithValue("@SIDTipoProblema3", SIDTipoProblema3.ToString)
                    Comando.Parameters.AddWithValue("@GuidNullo", GUID_NULLO.ToString)
                    Comando.Parameters.AddWithValue("@GuidSistema", GUID_SISTEMA.ToString)
                    'Carica l'istanza
                    Try
                        Lettore = Comando.ExecuteReader
                    Catch ex As Exception
                        ErroreDB = True
                        MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
                    End Try
                    If Not ErroreDB Then
                        With Lettore
                            If .HasRows Then
                                ' HasRows only skips the loop when nothing matched; each row adds
                                ' one group node and loads its subtree, with the same styling
                                ' rules as the default group but without the suffix.
                                Do While .Read
                                    Contatore = 0
                                    SIDTipoGruppoSupporto1 = .GetGuid(Contatore)

                                    Contatore += 1
                                    DescrizioneTipoGruppoSupporto1 = Trim(.GetString(Contatore))

                                    Contatore += 1
                                    AutorizzazionePredefinita = .GetBoolean(Contatore)

                                    Nuovo = NodoPadre.Nodes.Add(DescrizioneTipoGruppoSupporto1)
                                    Nuovo.Tag = New TipoNodo(TipoNodoAlberoStruttura.TipiProblema3GruppiSupportoAutorizzatiChiusuraTipoNodo)
                                    Nuovo.Tag.SIDTipoGruppoSupporto1 = SIDTipoGruppoSupporto1
                                    If Not AutorizzazionePredefinita Then
                                        Nuovo.ForeColor = Color.Gray
                                        Nuovo.NodeFont = New Font(TreeViewGruppiSupportoAutorizzatiChiusura.Font, TreeViewGruppiSupportoAutorizzatiChiusura.Font.Style Or FontStyle.Strikeout)
                                        Nuovo.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_TIPO_GRUPPOSUPPORTO1_VIETATO)
                                        Nuovo.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_TIPO_GRUPPOSUPPORTO1_VIETATO)
                                    Else
                                        Nuovo.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_TIPO_GRUPPOSUPPORTO1)
                                        Nuovo.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_TIPO_GRUPPOSUPPORTO1)
                                    End If

                                    ' Each node's children are loaded before the loop reads the
                                    ' next row, so the tree is built depth first.
                                    CaricaTipiProblema3GruppiSupportoAutorizzatiChiusuraTipiGruppoSupporto2(Nuovo)
                                Loop
                            End If
                        End With
                        ' After this Close the reader is Nothing, so the Finally block closes
                        ' nothing twice.
                        Lettore.Close()
                        Lettore = Nothing

                    End If
                End If
            End If
            Finally
            ' Reached on success, on a handled failure and on an unexpected exception from the
            ' tree or reader calls; the latter still propagates after this cleanup.
            If Lettore IsNot Nothing Then Lettore.Close()
            ' The connection is closed only here; it exists only for the length of this call.
            Connessione.Close()
            End Try
        End If
    End Sub

#End Region

End Class
