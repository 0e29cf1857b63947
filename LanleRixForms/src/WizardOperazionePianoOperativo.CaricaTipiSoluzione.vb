' Fills the cascading solution-type and problem-type picture combos of the wizard control from SQL
' Server. Each loader opens its own connection, builds a query from control-level ids, and turns
' each accepted row into an ImageControlItem whose Tag holds an OggettoTipoSoluzione or
' OggettoTipoProblema carrying the ids of every level. Solution rows are accepted only when the
' database function FNTipoProblemaTipoSoluzioneAutorizzatoChiusura returns true for the
' organisation, the source operation's problem types and the row's solution path. Level 2 needs
' the level-1 id and level 3 needs both parent ids, and each level clears only the lists below it.
' Every loader ends by setting enable state, calling ImpostaBottoni and returning True when no
' error occurred.
Imports System
Imports System.Math
Imports Microsoft.VisualBasic.FileIO
Imports System.Data
Imports System.Drawing
Imports System.Windows
Imports System.Windows.Forms
Imports System.Drawing.Printing
Imports Microsoft.VisualBasic
Imports System.Data.SqlClient
Imports Microsoft.Msagl.GraphViewerGdi
Imports LanleRix.Registry.ModuloRegistry
Imports System.Linq
Imports Microsoft.Msagl.Drawing
Imports DormeNix.Metadata
Imports LanleRixCon.MetodiRemoti
Imports LanleRix.ModuliComuni
Imports LanleRix.ModuliStampa
Imports DormeNix.RemoteMethods
Imports BrariDex.MetodiRemoti
Imports LanleRix.StoredProcedures
Partial Public Class WizardOperazionePianoOperativo
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Fills list 1 with two queries on one connection. The first query reads the single
    ''' GUID_SISTEMA row and, if it is authorised, adds a predefined item. The second query adds
    ''' every other authorised row in description order. Items are appended to
    ''' ImageComboTipiSoluzione1 without clearing it first.
    ''' </summary>
    Public Function OLD_UscitaOperazioneFrom_CaricaTipiSoluzione1() As Boolean
        Dim cn As SqlConnection
        Dim cmd As SqlCommand
        Dim rd As SqlDataReader = Nothing
        Dim Errore As Boolean = False
        Dim Messaggio As String = ""
        Dim strSQL As String = ""

        Dim SIDTipoSoluzione1 As Guid
        Dim DescrizioneTipoSoluzione1 As String = ""
        Dim NoteTipoSoluzione1 As String = ""

        Dim i As Integer

        Dim sp As New LanleRix.StoredProcedures.SP(ConnectionTimeOut_internal)
        Dim mdlComuni As New LanleRix.ModuliComuni.ModuliComuni(ConnectionTimeOut_internal)

        ' The connection string comes from the SP helper, using the server and database names held
        ' by the control.
        cn = New SqlClient.SqlConnection(sp.StringaConnessione(NomeServer_internal, NomeDatabase_internal))
        ' A failure to open only sets Errore and keeps the message. The Else branch below shows
        ' the message, and the final If disables the lists.
        Try
            cn.Open()
        Catch ex As Exception
            Errore = True
            Messaggio = ex.Message
        End Try
        If Errore = False Then

            ' The "all" entry, with GUID_NULLO at every level and the resource text in the three
            ' description slots, is added before any query runs. It is therefore the item at index
            ' 0 whenever the list starts empty.
            Dim ArrElementi As New LanleRix.StoredProcedures.OggettoTipoSoluzione(
            GUID_NULLO,
            GUID_NULLO,
            GUID_NULLO,
            My.Resources.Resources.TUTTI_I_TIPI_DI_SOLUZIONE,
            My.Resources.Resources.TUTTI_I_TIPI_DI_SOLUZIONE,
            My.Resources.Resources.TUTTI_I_TIPI_DI_SOLUZIONE,
            "", "", "")
            ' Every item follows the same pattern: an icon for its level, the level's description
            ' as text, and the whole object in Tag, so a selected item carries its ids and not
            ' just its label.
            Dim res As New ImageControls.ImageControlItem()
            res.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_TIPO_SOLUZIONE1)
            res.Text = ArrElementi.DescrizioneTipoSoluzione1
            res.Tag = ArrElementi
            ImageComboTipiSoluzione1.AddItem(res)


            ' Four columns come back: id, description, notes, and the bit from the authorisation
            ' function. The reader below depends on this ordinal order (0 to 3).
            strSQL = "select SIDTipoSoluzione1, DescrizioneTipoSoluzione1, NoteTipoSoluzione1,"
            strSQL = strSQL & "   dbo.FNTipoProblemaTipoSoluzioneAutorizzatoChiusura('" & SIDOrganizzazione_internal.ToString & "',"
            strSQL = strSQL & "         '" & SIDTipoProblema1OperazioneFrom_internal.ToString & "',"
            strSQL = strSQL & "         '" & SIDTipoProblema2OperazioneFrom_internal.ToString & "',"
            ' In this method the third problem-type argument is GUID_NULLO. The other solution
            ' loaders pass SIDTipoProblema3OperazioneFrom_internal.
            strSQL = strSQL & "         '" & GUID_NULLO.ToString & "',"
            strSQL = strSQL & "         SIDTipoSoluzione1,"
            strSQL = strSQL & "         '" & GUID_NULLO.ToString & "',"
            strSQL = strSQL & "         '" & GUID_NULLO.ToString & "')"
            strSQL = strSQL & "  from TipiSoluzione1"
            strSQL = strSQL & "  where SIDOrganizzazione = '" & SIDOrganizzazione_internal.ToString & "'"
            ' The equality on GUID_SISTEMA limits this first query to at most the one system row
            ' for the organisation.
            strSQL = strSQL & "    and SIDTipoSoluzione1 = '" & GUID_SISTEMA.ToString & "'"


            cmd = New SqlClient.SqlCommand(strSQL, cn)
            Try
                rd = cmd.ExecuteReader
            Catch ex As Exception
                Messaggio = ex.Message
                Errore = True
            End Try

            If Errore = False Then

                With rd
                    ' Only one Read is made, because the WHERE clause matches a single id. An
                    ' empty result adds nothing and is not an error here.
                    If .HasRows Then
                        .Read()


                        i = 0
                        SIDTipoSoluzione1 = .GetGuid(i)
                        i = i + 1
                        ' GetString is used with no null check, so description and notes must be
                        ' non-null in the table. Only ExecuteReader is inside a Try, so a read
                        ' failure leaves the method as an exception.
                        DescrizioneTipoSoluzione1 = Trim(.GetString(i))
                        i = i + 1
                        NoteTipoSoluzione1 = Trim(.GetString(i))
                        i = i + 1

                        ' Ordinal 3 is the authorisation bit. When it is false, the system row
                        ' gives no item at all.
                        If .GetBoolean(i) = True Then

                            ' The predefined item uses GUID_SISTEMA for all three ids and places
                            ' the resource text in both the level-1 description slot and the
                            ' level-1 note slot.
                            ArrElementi = New LanleRix.StoredProcedures.OggettoTipoSoluzione(
                                                       GUID_SISTEMA,
                                                       GUID_SISTEMA,
                                                       GUID_SISTEMA,
                                                       My.Resources.Resources.Tipo_di_soluzione_predefinito,
                                                       "",
                                                       "",
                                                       My.Resources.Resources.Tipo_di_soluzione_predefinito,
                                                       "",
                                                       "")

                            res = New ImageControls.ImageControlItem()
                            res.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_TIPO_SOLUZIONE1)
                            res.Text = ArrElementi.DescrizioneTipoSoluzione1
                            res.Tag = ArrElementi
                            ImageComboTipiSoluzione1.AddItem(res)

                        End If

                    End If
                    ' The reader must be closed before the second ExecuteReader on the same
                    ' connection, since a SqlConnection allows only one open reader unless MARS is
                    ' on.
                    .Close()
                End With


                ' The second query excludes the system row and sorts by description. The combo
                ' order is therefore: "all", then the predefined item if authorised, then the
                ' other rows alphabetically.
                strSQL = "select SIDTipoSoluzione1, DescrizioneTipoSoluzione1, NoteTipoSoluzione1,"
                strSQL = strSQL & "   dbo.FNTipoProblemaTipoSoluzioneAutorizzatoChiusura('" & SIDOrganizzazione_internal.ToString & "',"
                strSQL = strSQL & "         '" & SIDTipoProblema1OperazioneFrom_internal.ToString & "',"
                strSQL = strSQL & "         '" & SIDTipoProblema2OperazioneFrom_internal.ToString & "',"
                strSQL = strSQL & "         '" & GUID_NULLO.ToString & "',"
                strSQL = strSQL & "         SIDTipoSoluzione1,"
                strSQL = strSQL & "         '" & GUID_NULLO.ToString & "',"
                strSQL = strSQL & "         '" & GUID_NULLO.ToString & "')"
                strSQL = strSQL & "  from TipiSoluzione1"
                strSQL = strSQL & "  where SIDOrganizzazione = '" & SIDOrganizzazione_internal.ToString & "'"
                strSQL = strSQL & "    and SIDTipoSoluzione1 <> '" & GUID_SISTEMA.ToString & "'"
                strSQL = strSQL & "  order by DescrizioneTipoSoluzione1"

                cmd = New SqlClient.SqlCommand(strSQL, cn)
                Try
                    rd = cmd.ExecuteReader
                Catch ex As Exception
                    Messaggio = ex.Message
                    Errore = True
                End Try

                If Errore = False Then

                    With rd
                        If .HasRows Then

                            ' Unauthorised rows are skipped without any error. A result where
                            ' every row is rejected still leaves the list with the "all" entry.
                            While .Read

                                i = 0
                                SIDTipoSoluzione1 = .GetGuid(i)
                                i = i + 1
                                DescrizioneTipoSoluzione1 = Trim(.GetString(i))
                                i = i + 1
                                NoteTipoSoluzione1 = Trim(.GetString(i))
                                i = i + 1

                                If .GetBoolean(i) = True Then

                                    ' A real level-1 row keeps its own id in the first slot and
                                    ' GUID_NULLO for levels 2 and 3, because no child level is
                                    ' chosen yet.
                                    ArrElementi = New LanleRix.StoredProcedures.OggettoTipoSoluzione(
                                                           SIDTipoSoluzione1,
                                                           GUID_NULLO,
                                                           GUID_NULLO,
                                                           DescrizioneTipoSoluzione1,
                                                           "",
                                                           "",
                                                           NoteTipoSoluzione1,
                                                           "",
                                                           "")


                                    res = New ImageControls.ImageControlItem()
                                    res.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_TIPO_SOLUZIONE1)
                                    res.Text = ArrElementi.DescrizioneTipoSoluzione1
                                    res.Tag = ArrElementi
                                    ImageComboTipiSoluzione1.AddItem(res)

                                End If

                            End While

                        End If
                        .Close()
                    End With
                End If
            End If ' Errore = False

            ' Close is reached only when Open succeeded, so a failed connection is never closed
            ' here.
            cn.Close()
        Else
            MsgBox(Messaggio, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
        End If

        ' Any error from opening or querying disables all three solution lists and clears their
        ' three note boxes, since no level can be chosen without level 1.
        If Errore = True Then
            ImageComboTipiSoluzione1.Enabled = False
            ImageComboTipiSoluzione2.Enabled = False
            ImageComboTipiSoluzione3.Enabled = False
            TextBoxNoteTipoSoluzione1.Text = ""
            TextBoxNoteTipoSoluzione2.Text = ""
            TextBoxNoteTipoSoluzione3.Text = ""
            ImpostaBottoni()
        Else

            ' Index 0 is the "all" entry added first, provided the list was empty when the method
            ' began.
            ImageComboTipiSoluzione1.SelectedIndex = 0
            ImpostaBottoni()

        End If

        ' True means the connection and the queries succeeded. It does not mean that any database
        ' row was added.
        Return Not Errore
    End Function

    ''' <summary>
    ''' Fills list 1 with one query: every authorised non-system row for the organisation, in
    ''' description order, after the leading "all" entry. Unlike
    ''' OLD_UscitaOperazioneFrom_CaricaTipiSoluzione1, it adds no predefined GUID_SISTEMA item. It
    ''' also passes the third problem-type id of the source operation to the authorisation function.
    ''' </summary>
    Public Function UscitaOperazioneFrom_CaricaTipiSoluzione1() As Boolean
        Dim cn As SqlConnection
        Dim cmd As SqlCommand
        Dim rd As SqlDataReader = Nothing
        Dim Errore As Boolean = False
        Dim Messaggio As String = ""
        Dim strSQL As String = ""

        Dim SIDTipoSoluzione1 As Guid
        Dim DescrizioneTipoSoluzione1 As String = ""
        Dim NoteTipoSoluzione1 As String = ""

        Dim i As Integer

        Dim sp As New LanleRix.StoredProcedures.SP(ConnectionTimeOut_internal)
        Dim mdlComuni As New LanleRix.ModuliComuni.ModuliComuni(ConnectionTimeOut_internal)

        cn = New SqlClient.SqlConnection(sp.StringaConnessione(NomeServer_internal, NomeDatabase_internal))
        Try
            cn.Open()
        Catch ex As Exception
            Errore = True
            Messaggio = ex.Message
        End Try
        If Errore = False Then

            Dim ArrElementi As New LanleRix.StoredProcedures.OggettoTipoSoluzione(
            GUID_NULLO,
            GUID_NULLO,
            GUID_NULLO,
            My.Resources.Resources.TUTTI_I_TIPI_DI_SOLUZIONE,
            My.Resources.Resources.TUTTI_I_TIPI_DI_SOLUZIONE,
            My.Resources.Resources.TUTTI_I_TIPI_DI_SOLUZIONE,
            "", "", "")
            Dim res As New ImageControls.ImageControlItem()
            res.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_TIPO_SOLUZIONE1)
            res.Text = ArrElementi.DescrizioneTipoSoluzione1
            res.Tag = ArrElementi
            ' Items are appended without clearing ImageComboTipiSoluzione1 first. The "all" entry
            ' lands at index 0 only when the list starts empty.
            ImageComboTipiSoluzione1.AddItem(res)

            strSQL = "select SIDTipoSoluzione1, DescrizioneTipoSoluzione1, NoteTipoSoluzione1,"
            ' The function arguments are the organisation, the three problem-type ids of the
            ' source operation, the row's own SIDTipoSoluzione1 column, and GUID_NULLO for the two
            ' lower levels.
            strSQL = strSQL & "   dbo.FNTipoProblemaTipoSoluzioneAutorizzatoChiusura('" & SIDOrganizzazione_internal.ToString & "',"
            strSQL = strSQL & "         '" & SIDTipoProblema1OperazioneFrom_internal.ToString & "',"
            strSQL = strSQL & "         '" & SIDTipoProblema2OperazioneFrom_internal.ToString & "',"
            strSQL = strSQL & "         '" & SIDTipoProblema3OperazioneFrom_internal.ToString & "',"
            strSQL = strSQL & "         SIDTipoSoluzione1,"
            strSQL = strSQL & "         '" & GUID_NULLO.ToString & "',"
            strSQL = strSQL & "         '" & GUID_NULLO.ToString & "')"
            strSQL = strSQL & "  from TipiSoluzione1"
            strSQL = strSQL & "  where SIDOrganizzazione = '" & SIDOrganizzazione_internal.ToString & "'"
            ' The system row is excluded here, so the only items are "all" and the authorised
            ' organisation rows.
            strSQL = strSQL & "    and SIDTipoSoluzione1 <> '" & GUID_SISTEMA.ToString & "'"
            strSQL = strSQL & "  order by DescrizioneTipoSoluzione1"

            cmd = New SqlClient.SqlCommand(strSQL, cn)
            Try
                rd = cmd.ExecuteReader
            Catch ex As Exception
                Messaggio = ex.Message
                Errore = True
            End Try

            If Errore = False Then

                With rd
                    If .HasRows Then

                        ' Every row is read, but only rows whose ordinal-3 bit is true become
                        ' items. An empty or fully rejected result leaves just "all" and is not an
                        ' error at level 1.
                        While .Read

                            i = 0
                            SIDTipoSoluzione1 = .GetGuid(i)
                            i = i + 1
                            DescrizioneTipoSoluzione1 = Trim(.GetString(i))
                            i = i + 1
                            NoteTipoSoluzione1 = Trim(.GetString(i))
                            i = i + 1

                            If .GetBoolean(i) = True Then

                                ' The ids slot the row's id at level 1 and GUID_NULLO below it.
                                ' The description goes in the level-1 description slot and the
                                ' note three slots later.
                                ArrElementi = New LanleRix.StoredProcedures.OggettoTipoSoluzione(
                                                       SIDTipoSoluzione1,
                                                       GUID_NULLO,
                                                       GUID_NULLO,
                                                       DescrizioneTipoSoluzione1,
                                                       "",
                                                       "",
                                                       NoteTipoSoluzione1,
                                                       "",
                                                       "")


                                res = New ImageControls.ImageControlItem()
                                res.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_TIPO_SOLUZIONE1)
                                res.Text = ArrElementi.DescrizioneTipoSoluzione1
                                res.Tag = ArrElementi
                                ImageComboTipiSoluzione1.AddItem(res)

                            End If

                        End While

                    End If
                    ' The reader is closed before the connection below, so the reader never
                    ' outlives its connection.
                    .Close()
                End With
            End If ' Errore = False

            ' Close runs only on the path where Open succeeded.
            cn.Close()
        Else
            MsgBox(Messaggio, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
        End If

        ' A failure here disables all three solution lists and clears all three note boxes,
        ' because the lower levels depend on a level-1 choice.
        If Errore = True Then
            ImageComboTipiSoluzione1.Enabled = False
            ImageComboTipiSoluzione2.Enabled = False
            ImageComboTipiSoluzione3.Enabled = False
            TextBoxNoteTipoSoluzione1.Text = ""
            TextBoxNoteTipoSoluzione2.Text = ""
            TextBoxNoteTipoSoluzione3.Text = ""
            ImpostaBottoni()
        Else

            ' This selects the "all" entry. List 1 is not re-enabled in this branch, so it keeps
            ' whatever Enabled state it already had.
            ImageComboTipiSoluzione1.SelectedIndex = 0
            ImpostaBottoni()

        End If

        Return Not Errore
    End Function

    ''' <summary>
    ''' Rebuilds list 2, and empties list 3, for a given level-1 id. Two id values skip the
    ''' database. GUID_NULLO yields a single "all" entry, and GUID_SISTEMA yields a single
    ''' predefined entry. Any other id loads the authorised TipiSoluzione2 rows under that parent.
    ''' Returns False when nothing usable was found.
    ''' </summary>
    Public Function UscitaOperazioneFrom_CaricaTipiSoluzione2(ByVal SIDTipoSoluzione1 As Guid) As Boolean
        Dim cn As SqlConnection
        Dim cmd As SqlCommand
        Dim rd As SqlDataReader = Nothing
        Dim Errore As Boolean = False
        Dim Messaggio As String = ""
        Dim strSQL As String = ""

        Dim SIDTipoSoluzione2 As Guid
        Dim DescrizioneTipoSoluzione2 As String = ""
        Dim NoteTipoSoluzione2 As String = ""

        Dim i As Integer

        Dim sp As New LanleRix.StoredProcedures.SP(ConnectionTimeOut_internal)
        Dim mdlComuni As New LanleRix.ModuliComuni.ModuliComuni(ConnectionTimeOut_internal)

        ' Both lower lists are cleared, because a new level-1 choice makes any level-3 items from
        ' an earlier parent stale.
        ImageComboTipiSoluzione2.Items.Clear()
        ImageComboTipiSoluzione3.Items.Clear()

        ' With GUID_NULLO as the parent, no query is made. The list gets only the "all" entry, and
        ' Errore stays False, so list 2 and list 3 end up enabled.
        If SIDTipoSoluzione1 = GUID_NULLO Then

            ' tutti
            SIDTipoSoluzione2 = GUID_NULLO

            ' The object keeps the parent id, which is GUID_NULLO here, and GUID_NULLO below it.
            ' The resource text fills every description slot, so DescrizioneTipoSoluzione2 has a
            ' value for the item text.
            Dim ArrElementi As New LanleRix.StoredProcedures.OggettoTipoSoluzione(
            SIDTipoSoluzione1,
            GUID_NULLO,
            GUID_NULLO,
            My.Resources.Resources.TUTTI_I_TIPI_DI_SOLUZIONE,
            My.Resources.Resources.TUTTI_I_TIPI_DI_SOLUZIONE,
            My.Resources.Resources.TUTTI_I_TIPI_DI_SOLUZIONE,
            "", "", "")
            Dim res As New ImageControls.ImageControlItem()
            res.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_TIPO_SOLUZIONE2)
            res.Text = ArrElementi.DescrizioneTipoSoluzione2
            res.Tag = ArrElementi
            ImageComboTipiSoluzione2.AddItem(res)

        ElseIf SIDTipoSoluzione1 = GUID_SISTEMA Then


            ' When the parent is GUID_SISTEMA, the only child offered is the predefined entry. No
            ' query is made.
            SIDTipoSoluzione2 = GUID_SISTEMA

            ' Ids are the system parent and GUID_SISTEMA at levels 2 and 3. The resource text goes
            ' in the level-2 description slot and the level-2 note slot.
            Dim ArrElementi As New LanleRix.StoredProcedures.OggettoTipoSoluzione(
                                                    SIDTipoSoluzione1,
                                                    GUID_SISTEMA,
                                                    GUID_SISTEMA,
                                                    "",
                                                    My.Resources.Resources.Tipo_di_soluzione_predefinito,
                                                    "",
                                                    "",
                                                    My.Resources.Resources.Tipo_di_soluzione_predefinito,
                                                    "")

            Dim res As New ImageControls.ImageControlItem()
            res.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_TIPO_SOLUZIONE2)
            res.Text = ArrElementi.DescrizioneTipoSoluzione2
            res.Tag = ArrElementi
            ImageComboTipiSoluzione2.AddItem(res)

        Else

            ' Unlike the level-1 loaders, a connection failure here only sets Errore. No message
            ' box is shown in this method.
            cn = New SqlClient.SqlConnection(sp.StringaConnessione(NomeServer_internal, NomeDatabase_internal))
            Try
                cn.Open()
            Catch ex As Exception
                Errore = True
                Messaggio = ex.Message
            End Try
            If Errore = False Then

                ' SIDTipoSoluzione1 inside the function call is the table column, not the VB
                ' parameter. The parameter appears only in the WHERE clause, which makes the two
                ' equal for every returned row.
                strSQL = "select SIDTipoSoluzione2, DescrizioneTipoSoluzione2, NoteTipoSoluzione2,"
                strSQL = strSQL & "   dbo.FNTipoProblemaTipoSoluzioneAutorizzatoChiusura('" & SIDOrganizzazione_internal.ToString & "',"
                strSQL = strSQL & "         '" & SIDTipoProblema1OperazioneFrom_internal.ToString & "',"
                strSQL = strSQL & "         '" & SIDTipoProblema2OperazioneFrom_internal.ToString & "',"
                strSQL = strSQL & "         '" & SIDTipoProblema3OperazioneFrom_internal.ToString & "',"
                strSQL = strSQL & "         SIDTipoSoluzione1,"
                strSQL = strSQL & "         SIDTipoSoluzione2,"
                strSQL = strSQL & "         '" & GUID_NULLO.ToString & "')"
                strSQL = strSQL & "  from TipiSoluzione2"
                strSQL = strSQL & "  where SIDOrganizzazione = '" & SIDOrganizzazione_internal.ToString & "'"
                ' Only children of the chosen level-1 type are returned, sorted by description.
                ' There is no "all" entry at this level when a real parent is chosen.
                strSQL = strSQL & "    and SIDTipoSoluzione1 = '" & SIDTipoSoluzione1.ToString & "'"
                strSQL = strSQL & "  order by DescrizioneTipoSoluzione2"

                cmd = New SqlClient.SqlCommand(strSQL, cn)
                Try
                    rd = cmd.ExecuteReader
                Catch ex As Exception
                    Messaggio = ex.Message
                    Errore = True
                End Try

                If Errore = False Then

                    With rd
                        If .HasRows Then

                            While .Read

                                i = 0
                                ' The ordinals are 0 to 3 in select order: id, description, notes,
                                ' and the authorisation bit.
                                SIDTipoSoluzione2 = .GetGuid(i)
                                i = i + 1
                                DescrizioneTipoSoluzione2 = Trim(.GetString(i))
                                i = i + 1
                                NoteTipoSoluzione2 = Trim(.GetString(i))
                                i = i + 1

                                If .GetBoolean(i) = True Then

                                    ' The item records the parent id, its own id, and GUID_NULLO
                                    ' for level 3. Its description and note go in the level-2
                                    ' slots.
                                    Dim ArrElementi As New LanleRix.StoredProcedures.OggettoTipoSoluzione(
                                            SIDTipoSoluzione1,
                                            SIDTipoSoluzione2,
                                            GUID_NULLO,
                                            "",
                                            DescrizioneTipoSoluzione2,
                                            "",
                                            "",
                                            NoteTipoSoluzione2,
                                            "")

                                    Dim res As New ImageControls.ImageControlItem()
                                    res.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_TIPO_SOLUZIONE2)
                                    res.Text = ArrElementi.DescrizioneTipoSoluzione2
                                    res.Tag = ArrElementi
                                    ImageComboTipiSoluzione2.AddItem(res)


                                End If

                            End While

                            ' Example: three rows come back and the function returns false for all
                            ' three. Count stays 0, so Errore is set and the two lower lists get
                            ' disabled, even though the query succeeded.
                            If ImageComboTipiSoluzione2.Items.Count = 0 Then
                                Errore = True
                            End If

                        Else

                            ' Unlike level 1, an empty level-2 result counts as an error and
                            ' disables lists 2 and 3. A result whose rows are all unauthorised
                            ' sets Errore as well.
                            Errore = True
                        End If

                        .Close()
                    End With

                End If ' Errore = False


                ' This is reached only after a successful Open. The special-id branches never
                ' create a connection.
                cn.Close()
            End If


        End If


        ' On error, only levels 2 and 3 are disabled and cleared. List 1 keeps its selection.
        If Errore = True Then

            ImageComboTipiSoluzione2.Enabled = False
            ImageComboTipiSoluzione3.Enabled = False
            TextBoxNoteTipoSoluzione2.Text = ""
            TextBoxNoteTipoSoluzione3.Text = ""
            ImpostaBottoni()

        Else

            ' Both lower lists are re-enabled here, because an earlier call for a different parent
            ' may have disabled them. SelectedIndex 0 is the first item added in whichever branch
            ' ran.
            ImageComboTipiSoluzione2.SelectedIndex = 0
            ImageComboTipiSoluzione2.Enabled = True
            ImageComboTipiSoluzione3.Enabled = True
            ImpostaBottoni()

        End If

        Return Not Errore
    End Function

    ''' <summary>
    ''' Rebuilds list 3 for a level-1 and level-2 pair. It uses the same three-way split as level 2,
    ''' but keyed on the level-2 id: GUID_NULLO gives "all", GUID_SISTEMA gives the predefined
    ''' entry, and any other id queries TipiSoluzione3 under both parents. Returns False when
    ''' nothing usable was found.
    ''' </summary>
    Public Function UscitaOperazioneFrom_CaricaTipiSoluzione3(
                          ByVal SIDTipoSoluzione1 As Guid,
                          ByVal SIDTipoSoluzione2 As Guid) As Boolean
        Dim cn As SqlConnection
        Dim cmd As SqlCommand
        Dim rd As SqlDataReader = Nothing
        Dim Errore As Boolean = False
        Dim Messaggio As String = ""
        Dim strSQL As String = ""

        Dim SIDTipoSoluzione3 As Guid
        Dim DescrizioneTipoSoluzione3 As String = ""
        Dim NoteTipoSoluzione3 As String = ""

        Dim i As Integer

        Dim sp As New LanleRix.StoredProcedures.SP(ConnectionTimeOut_internal)
        Dim mdlComuni As New LanleRix.ModuliComuni.ModuliComuni(ConnectionTimeOut_internal)


        ' Only list 3 is cleared. Lists 1 and 2 keep their contents and selection.
        ImageComboTipiSoluzione3.Items.Clear()

        ' The branch depends only on the level-2 id. The level-1 id is copied into the item
        ' unchanged, so a GUID_NULLO level 2 under a real level 1 still gives "all".
        If SIDTipoSoluzione2 = GUID_NULLO Then

            'TUTTI
            SIDTipoSoluzione3 = GUID_NULLO


            Dim ArrElementi As New LanleRix.StoredProcedures.OggettoTipoSoluzione(
            SIDTipoSoluzione1,
            SIDTipoSoluzione2,
            GUID_NULLO,
            My.Resources.Resources.TUTTI_I_TIPI_DI_SOLUZIONE,
            My.Resources.Resources.TUTTI_I_TIPI_DI_SOLUZIONE,
            My.Resources.Resources.TUTTI_I_TIPI_DI_SOLUZIONE,
            "", "", "")
            Dim res As New ImageControls.ImageControlItem()
            res.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_TIPO_SOLUZIONE3)
            res.Text = ArrElementi.DescrizioneTipoSoluzione3
            res.Tag = ArrElementi
            ImageComboTipiSoluzione3.AddItem(res)


        ElseIf SIDTipoSoluzione2 = GUID_SISTEMA Then

            'Tipo Soluzione di Sistema

            SIDTipoSoluzione3 = GUID_SISTEMA


            ' The predefined level-3 entry takes GUID_SISTEMA as its own id. The resource text
            ' goes in the level-3 description slot and the level-3 note slot.
            Dim ArrElementi As New LanleRix.StoredProcedures.OggettoTipoSoluzione(
                                                    SIDTipoSoluzione1,
                                                    SIDTipoSoluzione2,
                                                    GUID_SISTEMA,
                                                    "",
                                                    "",
                                                    My.Resources.Resources.Tipo_di_soluzione_predefinito,
                                                    "",
                                                    "",
                                                    My.Resources.Resources.Tipo_di_soluzione_predefinito)

            Dim res As New ImageControls.ImageControlItem()
            res.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_TIPO_SOLUZIONE3)
            res.Text = ArrElementi.DescrizioneTipoSoluzione3
            res.Tag = ArrElementi
            ImageComboTipiSoluzione3.AddItem(res)


        Else

            ' As in level 2, a connection failure here sets Errore without showing a message.
            cn = New SqlClient.SqlConnection(sp.StringaConnessione(NomeServer_internal, NomeDatabase_internal))
            Try
                cn.Open()
            Catch ex As Exception
                Errore = True
                Messaggio = ex.Message
            End Try
            If Errore = False Then

                ' At this level, all three solution ids passed to the function are table columns
                ' of the row. Each row is therefore checked against its full path.
                strSQL = "select SIDTipoSoluzione3, DescrizioneTipoSoluzione3, NoteTipoSoluzione3,"
                strSQL = strSQL & "  dbo.FNTipoProblemaTipoSoluzioneAutorizzatoChiusura('" & SIDOrganizzazione_internal.ToString & "',"
                strSQL = strSQL & "        '" & SIDTipoProblema1OperazioneFrom_internal.ToString & "',"
                strSQL = strSQL & "        '" & SIDTipoProblema2OperazioneFrom_internal.ToString & "',"
                strSQL = strSQL & "        '" & SIDTipoProblema3OperazioneFrom_internal.ToString & "',"
                strSQL = strSQL & "        SIDTipoSoluzione1,"
                strSQL = strSQL & "        SIDTipoSoluzione2,"
                strSQL = strSQL & "        SIDTipoSoluzione3)"
                strSQL = strSQL & "  from TipiSoluzione3"
                strSQL = strSQL & "  where SIDOrganizzazione = '" & SIDOrganizzazione_internal.ToString & "'"
                ' Both parent ids filter the rows, so only children of this exact level-1 and
                ' level-2 pair are listed.
                strSQL = strSQL & "    and SIDTipoSoluzione1 = '" & SIDTipoSoluzione1.ToString & "'"
                strSQL = strSQL & "    and SIDTipoSoluzione2 = '" & SIDTipoSoluzione2.ToString & "'"
                strSQL = strSQL & "  order by DescrizioneTipoSoluzione3"

                cmd = New SqlClient.SqlCommand(strSQL, cn)
                Try
                    rd = cmd.ExecuteReader
                Catch ex As Exception
                    Messaggio = ex.Message
                    Errore = True
                End Try

                If Errore = False Then

                    With rd
                        If .HasRows Then

                            While .Read

                                i = 0
                                ' The ordinals are 0 to 3 in select order, as in the other
                                ' solution loaders.
                                SIDTipoSoluzione3 = .GetGuid(i)
                                i = i + 1
                                DescrizioneTipoSoluzione3 = Trim(.GetString(i))
                                i = i + 1
                                NoteTipoSoluzione3 = Trim(.GetString(i))
                                i = i + 1

                                If .GetBoolean(i) = True Then

                                    ' The item carries the complete three-level path. Its text and
                                    ' note go in the level-3 slots.
                                    Dim ArrElementi As New LanleRix.StoredProcedures.OggettoTipoSoluzione(
                                    SIDTipoSoluzione1,
                                    SIDTipoSoluzione2,
                                    SIDTipoSoluzione3,
                                    "",
                                    "",
                                    DescrizioneTipoSoluzione3,
                                    "",
                                    "",
                                    NoteTipoSoluzione3)

                                    Dim res As New ImageControls.ImageControlItem()
                                    res.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_TIPO_SOLUZIONE3)
                                    res.Text = ArrElementi.DescrizioneTipoSoluzione3
                                    res.Tag = ArrElementi
                                    ImageComboTipiSoluzione3.AddItem(res)


                                End If

                            End While

                            ' If every returned row is rejected by the function, this is treated
                            ' the same as an empty result.
                            If ImageComboTipiSoluzione3.Items.Count = 0 Then
                                Errore = True
                            End If

                        Else
                            Errore = True
                        End If
                        .Close()
                    End With

                End If

                cn.Close()
            End If

        End If

        ' A failure here touches only list 3 and its note box. The upper levels are left as they
        ' were.
        If Errore = True Then

            ImageComboTipiSoluzione3.Enabled = False
            TextBoxNoteTipoSoluzione3.Text = ""
            ImpostaBottoni()

        Else

            ' The first item is selected and list 3 is enabled again in case a previous call
            ' disabled it.
            ImageComboTipiSoluzione3.SelectedIndex = 0
            ImageComboTipiSoluzione3.Enabled = True
            ImpostaBottoni()

        End If

        Return Not Errore
    End Function

    ''' <summary>
    ''' Loads the level-1 problem-type list for a new operation. Every non-system row for the
    ''' organisation is listed with no authorisation filter and no "all" entry, and the item
    ''' matching SIDTipoProblema1Selezionato_internal is preselected. Items are appended without
    ''' clearing ImageComboTipiProblema1.
    ''' </summary>
    Public Function CaricaTipiProblema1NuovaOperazioneGoTo() As Boolean

        Dim cn As SqlConnection
        Dim cmd As SqlCommand
        Dim rd As SqlDataReader = Nothing
        Dim Errore As Boolean = False
        Dim Messaggio As String = ""
        Dim strSQL As String = ""

        Dim SIDTipoProblema1 As Guid
        Dim DescrizioneTipoProblema1 As String = ""
        Dim NoteTipoProblema1 As String = ""

        Dim i As Integer

        Dim indexDefault As Integer = 0
        Dim posizioneProblema1Selezionato As Integer = 0

        Dim sp As New LanleRix.StoredProcedures.SP(ConnectionTimeOut_internal)
        Dim mdlComuni As New LanleRix.ModuliComuni.ModuliComuni(ConnectionTimeOut_internal)

        cn = New SqlClient.SqlConnection(sp.StringaConnessione(NomeServer_internal, NomeDatabase_internal))
        Try
            cn.Open()
        Catch ex As Exception
            Errore = True
            Messaggio = ex.Message
        End Try
        If Errore = False Then

            ' Only three columns are selected, with no function call, so every returned row
            ' becomes an item.
            strSQL = "select SIDTipoProblema1, DescrizioneTipoProblema1, NoteTipoProblema1"

            strSQL = strSQL & "  from TipiProblema1"
            strSQL = strSQL & "  where SIDOrganizzazione = '" & SIDOrganizzazione_internal.ToString & "'"
            ' The system problem type is left out. A selection equal to GUID_SISTEMA therefore
            ' never matches and falls back to index 0.
            strSQL = strSQL & "    and SIDTipoProblema1 <> '" & GUID_SISTEMA.ToString & "'"
            strSQL = strSQL & "  order by DescrizioneTipoProblema1"

            cmd = New SqlClient.SqlCommand(strSQL, cn)
            Try
                rd = cmd.ExecuteReader
            Catch ex As Exception
                Messaggio = ex.Message
                Errore = True
            End Try

            If Errore = False Then

                With rd
                    If .HasRows Then

                        While .Read

                            i = 0
                            SIDTipoProblema1 = .GetGuid(i)
                            i = i + 1
                            DescrizioneTipoProblema1 = Trim(.GetString(i))
                            i = i + 1
                            ' The index is not advanced after the notes column, because ordinal 2
                            ' is the last one.
                            NoteTipoProblema1 = Trim(.GetString(i))

                            ' The object uses the same slot layout as the solution objects: the
                            ' row's id, then GUID_NULLO for levels 2 and 3, with the description
                            ' and note in the level-1 slots.
                            Dim ArrElementi As New LanleRix.StoredProcedures.OggettoTipoProblema(
                            SIDTipoProblema1,
                            GUID_NULLO,
                            GUID_NULLO,
                            DescrizioneTipoProblema1,
                            "",
                            "",
                            NoteTipoProblema1,
                            "",
                            "")

                            Dim res As New ImageControls.ImageControlItem()
                            res.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_TIPO_PROBLEMA1)
                            res.Text = ArrElementi.DescrizioneTipoProblema1
                            res.Tag = ArrElementi
                            ImageComboTipiProblema1.AddItem(res)

                            ' indexDefault counts added items, and every row is added, so it
                            ' equals the combo position when the list started empty. Example: for
                            ' rows A, B, C with B selected, posizione becomes 1.
                            If SIDTipoProblema1 = SIDTipoProblema1Selezionato_internal Then
                                posizioneProblema1Selezionato = indexDefault
                            End If
                            indexDefault = indexDefault + 1

                        End While

                    Else

                        ' No rows is an error here, which disables all three problem lists.
                        Errore = True

                    End If

                    .Close()
                End With

            End If ' Errore = False

            cn.Close()

        Else
            MsgBox(Messaggio, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
        End If

        ' On error, the three problem lists are disabled and their note boxes cleared. The
        ' solution lists are not touched.
        If Errore = True Then
            ImageComboTipiProblema1.Enabled = False
            ImageComboTipiProblema2.Enabled = False
            ImageComboTipiProblema3.Enabled = False
            TextBoxNoteTipoProblema1.Text = ""
            TextBoxNoteTipoProblema2.Text = ""
            TextBoxNoteTipoProblema3.Text = ""
            ImpostaBottoni()
        Else

            ImageComboTipiProblema1.Enabled = True

            ' posizione starts at 0 and is changed only by a match. With no matching row, the
            ' first item in description order is selected.
            If posizioneProblema1Selezionato > -1 Then
                ImageComboTipiProblema1.SelectedIndex = posizioneProblema1Selezionato

            Else
                ImageComboTipiProblema1.SelectedIndex = 0
            End If


            ImpostaBottoni()
        End If
        ' True means the connection, the query and at least one row all succeeded.
        Return Not Errore

    End Function


End Class
