' Fills the branch of the Albero tree that sits under a QGFlag3 node. The first method reads the
' organisations linked to the node's SIDQGFlag3 and adds or renames one Organizzazione child for
' each of them. For each child it then loads either the full flag list, through
' CaricaQGFlag3OrganizzazioniFlag when the child is expanded, or just one flag through the second
' method. Both methods read server, database, configuration and version from the parent's
' late-bound Tag and copy them, with the ids, into the Tag of every node they create, so deeper
' loads can work from the node alone. A failed query shows up as a red access-denied node, and a
' failed connection shows a message box. The first method also drives an optional progress bar and
' restores the cursor and tree drawing in its Finally block.
Imports System.Math
Imports System.Data.SqlClient
Imports LanleRix.Forms
Imports LanleRix.ModuliComuni
Imports DormeNix.RemoteMethods
Imports BrariDex.RemoteMethods
Imports System.ServiceProcess
Imports LanleRix.ImageControls
Imports LanleRix.IconeHardware
Imports LanleRix.ModuliStampa
Imports LanleRixCon.RemoteMethods
Imports LanleRix.StoredProcedures
Imports LanleRix.StoredProcedures.SP
Imports LanleRix.DBM.GestioneDB
Imports LanleRix.StoredProcedures.AllarmeAudio
Imports LanleRix.StoredProcedures.AudioRisorse
Imports LanleRix.StoredProcedures.GestioneAllarmeAudioRisorsaFile
Imports LanleRix.StoredProcedures.ReportXSD
Imports LanleRix.StoredProcedures.XSD

Partial Public Class Asset
    Inherits System.Windows.Forms.UserControl

#Region " Funzioni per organizzare l'albero "

    ''' <summary>
    ''' Loads or refreshes the organisation children of a QGFlag3 node. The Tag of NodoPadre must
    ''' expose NomeServer, NomeDataBase, ConfigurazioneLanleRix, VersioneDataBase and SIDQGFlag3.
    ''' Existing children are matched by SIDOrganizzazione and renamed rather than duplicated.
    ''' Children with no matching row are left as they are, so the method only ever adds, renames or
    ''' removes access-denied markers.
    ''' </summary>
    Private Sub CaricaQGFlag3Organizzazioni(ByRef NodoPadre As TreeNode)

        Dim Padre As New TreeNode
        Dim CodiceServer As String
        Dim CodiceDatabase As String
        Dim Configurazione As ConfigurazioneLanleRix
        Dim VersioneDatabase As Version

        Dim CercaNodo As Long
        Dim UltimoNodo As Long
        Dim TrovatoNodo As Boolean
        Dim NodoCercato As TreeNode

        ' Used only to build the connection string from the server and database names, with the
        ' control's timeout.
        Dim SPCaricaNodiAlbero As New LanleRix.StoredProcedures.SP(ConnectionTimeOut_internal)

        ' Set before any query runs, so the node stays marked as opened even when loading fails.
        NodoPadre.Tag.NodoAperto = True

        RaiseEvent MostraCursoreClessidra()

        ' Suspends repainting of Albero until the EndUpdate in the Finally block, so the additions
        ' and renames below are drawn once.
        Albero.BeginUpdate()

        With SPCaricaNodiAlbero
            CodiceServer = NodoPadre.Tag.NomeServer
            CodiceDatabase = NodoPadre.Tag.NomeDataBase
            Configurazione = NodoPadre.Tag.ConfigurazioneLanleRix
            VersioneDatabase = NodoPadre.Tag.VersioneDataBase
        End With

        'rimuovo i nodi di accesso negato rimasti dal caricamento precedente
        If NodoPadre.FirstNode Is Nothing = False Then
            NodoCercato = NodoPadre.FirstNode
            UltimoNodo = NodoPadre.LastNode.Index
            ' The loop runs a fixed number of passes, taken from the indexes before anything is
            ' removed, and it fetches NextNode before Padre.Remove so the walk survives each
            ' removal. Example with children 0 to 3, where 1 and 3 are denied: pass 0 keeps node 0
            ' and moves to node 1. Pass 1 moves to node 2, then removes node 1. Pass 2 keeps node
            ' 2. Pass 3 is the last, so it does not advance and removes node 3.
            For CercaNodo = NodoPadre.FirstNode.Index To UltimoNodo
                Padre = NodoCercato
                If CercaNodo <> UltimoNodo Then
                    NodoCercato = NodoCercato.NextNode
                End If
                ' Only the access-denied markers added by an earlier failed query are removed
                ' here; organisation nodes stay so the main loop can match and rename them.
                If Padre.Tag.TipoNodo = TipoNodoAlberoStruttura.PermessiNegati Then
                    Padre.Remove()
                End If
            Next
        End If

        Dim Connection_internal As SqlConnection
        Dim Command_internal As SqlCommand
        Dim Reader_internal As SqlDataReader = Nothing
        Dim RilevatoErrore As Boolean
        Dim RilevatoErrore_internal As Boolean
        Dim DescrizioneErrore_internal As String

        Dim SQL_internal As String
        Dim SIDQGFlag3 As Guid
        Dim SIDOrganizzazione As Guid
        Dim DescrizioneOrganizzazione As String

        Dim NumeroRecord As Long
        Dim NumeroRecordNonDisponibili As Boolean

        Try
        With Me
            ' Connection_internal stays Nothing if building the connection string throws, which is
            ' why the Finally block checks it before closing.
            Connection_internal = New SqlConnection(SPCaricaNodiAlbero.StringaConnessione(CodiceServer, CodiceDatabase))
            Try
                ' An open failure is recorded in a flag rather than rethrown, so control reaches
                ' the message box at the end instead of adding an access-denied node.
                Connection_internal.Open()
            Catch ex As Exception
                RilevatoErrore_internal = True
                DescrizioneErrore_internal = ex.Message
            End Try
            If RilevatoErrore_internal = False Then

                ' The progress bar is optional. When it is absent the count query is skipped and
                ' NumeroRecordNonDisponibili stays False, which turns off every progress update
                ' below and the hiding in Finally. When it is present the flag is True.
                If ProgressBarCaricamentoDati_internal Is Nothing = False Then
                    NumeroRecordNonDisponibili = True
                    ProgressBarCaricamentoDati_internal.Visible = True

                    'conto le organizzazioni associate al QGFlag3 per dimensionare la barra di avanzamento
                    SQL_internal = "select count(*) as NumeroRecord "
                    ' The count takes distinct organisations, but the main query returns every
                    ' matching row of QueryRentadorQGFlag3Componenti. Rows can therefore outnumber
                    ' Maximum: an organisation found in two rows counts once here but is read
                    ' twice below.
                    SQL_internal = SQL_internal + " from (select distinct QueryRentadorQGFlag3Componenti.SIDOrganizzazione as NumeroRecord"
                    SQL_internal = SQL_internal + "         from QueryRentadorQGFlag3Componenti"
                    SQL_internal = SQL_internal + "         inner join Organizzazioni"
                    SQL_internal = SQL_internal + "           on QueryRentadorQGFlag3Componenti.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                    SQL_internal = SQL_internal + "         where SIDQGFlag3 = @SIDQGFlag3) as TabellaFinta"
                    Command_internal = New SqlCommand(SQL_internal, Connection_internal)
                    ' The Guid is passed as text, and SQL Server converts it when comparing it
                    ' with the SIDQGFlag3 column.
                    Command_internal.Parameters.AddWithValue("@SIDQGFlag3", NodoPadre.Tag.SIDQGFlag3.ToString)
                    Try
                        Reader_internal = Command_internal.ExecuteReader
                    Catch ex As Exception
                        RilevatoErrore = True
                        DescrizioneErrore_internal = ex.Message
                    End Try
                    If RilevatoErrore = False Then
                        With Reader_internal
                            If .HasRows = True Then
                                .Read()
                                ' count(*) returns an int, so GetInt32 matches. If Maximum ends up
                                ' 0, the guard in the row loop never sets a progress value,
                                ' because the counter starts at 1.
                                NumeroRecord = .GetInt32(0)
                                ProgressBarCaricamentoDati_internal.Maximum = CType(NumeroRecord, Integer)
                            Else
                                ProgressBarCaricamentoDati_internal.Maximum = 0
                            End If
                            ' The reader must be closed before the main query runs on the same
                            ' connection, since a SqlConnection allows one open reader at a time
                            ' unless multiple active result sets are enabled.
                            .Close()
                        End With
                    Else
                        ' A failed count query is treated as denied access. A red PermessiNegati
                        ' node is added, and because RilevatoErrore stays True the main query is
                        ' skipped. The cleanup loop at the top removes this node on the next call.
                        Padre = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                        Padre.ForeColor = Color.Red
                        Padre.Tag = New TipoNodo(TipoNodoAlberoStruttura.PermessiNegati)
                        Padre.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_ORGANIZZAZIONE_VIETATA)
                        Padre.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_ORGANIZZAZIONE_VIETATA)
                    End If
                Else
                    NumeroRecordNonDisponibili = False
                    ' With no progress bar there is no count query to fail, so the main query
                    ' always runs.
                    RilevatoErrore = False
                End If

                If RilevatoErrore = False Then

                    If NumeroRecordNonDisponibili = True Then
                        ' CercaNodo, the loop variable of the cleanup pass, is reused here as the
                        ' row counter for the progress bar, starting from 0.
                        CercaNodo = 0
                        ProgressBarCaricamentoDati_internal.Value = CType(CercaNodo, Integer)
                    End If
                    SQL_internal = "Select QueryRentadorQGFlag3Componenti.SIDQGFlag3 as SIDQGFlag3,"
                    SQL_internal = SQL_internal + " QueryRentadorQGFlag3Componenti.SIDOrganizzazione as SIDOrganizzazione,"
                    SQL_internal = SQL_internal + " Organizzazioni.DescrizioneOrganizzazione as DescrizioneOrganizzazione"
                    SQL_internal = SQL_internal + " from QueryRentadorQGFlag3Componenti"
                    SQL_internal = SQL_internal + " inner join Organizzazioni"
                    SQL_internal = SQL_internal + "   on QueryRentadorQGFlag3Componenti.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                    SQL_internal = SQL_internal + " where SIDQGFlag3 = @SIDQGFlag3"
                    ' Nodes are added in this order as rows arrive, so new children follow
                    ' description order; nodes that already existed are renamed where they stand.
                    SQL_internal = SQL_internal + " order by Organizzazioni.DescrizioneOrganizzazione"
                    Command_internal = New SqlCommand(SQL_internal, Connection_internal)
                    Command_internal.Parameters.AddWithValue("@SIDQGFlag3", NodoPadre.Tag.SIDQGFlag3.ToString)
                    Try
                        Reader_internal = Command_internal.ExecuteReader
                    Catch ex As Exception
                        RilevatoErrore = True
                        DescrizioneErrore_internal = ex.Message
                    End Try
                    If RilevatoErrore = False Then
                        With Reader_internal
                            If .HasRows = True Then
                                Do While .Read()
                                    If NumeroRecordNonDisponibili = True Then
                                        CercaNodo = CercaNodo + 1
                                        ' The guard keeps Value within range, since setting a
                                        ' ProgressBar Value above Maximum raises an exception.
                                        If CercaNodo <= ProgressBarCaricamentoDati_internal.Maximum Then ProgressBarCaricamentoDati_internal.Value = CType(CercaNodo, Integer)
                                    End If
                                    SIDQGFlag3 = .GetGuid(0)
                                    SIDOrganizzazione = .GetGuid(1)
                                    ' Trim strips surrounding spaces, so neither new nor renamed
                                    ' node text carries padding from the column.
                                    DescrizioneOrganizzazione = Trim(.GetString(2))
                                    NodoCercato = NodoPadre.FirstNode
                                    TrovatoNodo = False
                                    ' An empty parent takes a separate path because the scan below
                                    ' reads FirstNode.Index and LastNode.Index, which cannot be
                                    ' read from Nothing.
                                    If NodoPadre.FirstNode Is Nothing Then
                                        Padre = NodoPadre.Nodes.Add(DescrizioneOrganizzazione)
                                        Padre.Tag = New TipoNodo(TipoNodoAlberoStruttura.Organizzazione)
                                        Padre.Tag.NomeServer = CodiceServer
                                        Padre.Tag.NomeDataBase = CodiceDatabase
                                        Padre.Tag.ConfigurazioneLanleRix = Configurazione
                                        Padre.Tag.VersioneDataBase = VersioneDatabase
                                        Padre.Tag.SIDQGFlag3 = SIDQGFlag3
                                        Padre.Tag.SIDOrganizzazione = SIDOrganizzazione
                                        Padre.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_ORGANIZZAZIONE)
                                        Padre.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_ORGANIZZAZIONE)
                                    Else
                                        'cerco se esiste già un nodo con i parametri cercati
                                        For IndiceFiglio As Long = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index
                                            If CType(NodoCercato.Tag.SIDOrganizzazione.ToString, String) = SIDOrganizzazione.ToString Then
                                                TrovatoNodo = True
                                                Padre = NodoCercato
                                                Padre.Text = DescrizioneOrganizzazione
                                            End If
                                            NodoCercato = NodoCercato.NextNode
                                        Next
                                        ' No child matched, so a new node is built exactly as in
                                        ' the empty-parent branch.
                                        If TrovatoNodo = False Then
                                            Padre = NodoPadre.Nodes.Add(DescrizioneOrganizzazione)
                                            Padre.Tag = New TipoNodo(TipoNodoAlberoStruttura.Organizzazione)
                                            Padre.Tag.NomeServer = CodiceServer
                                            Padre.Tag.NomeDataBase = CodiceDatabase
                                            Padre.Tag.ConfigurazioneLanleRix = Configurazione
                                            Padre.Tag.VersioneDataBase = VersioneDatabase
                                            Padre.Tag.SIDQGFlag3 = SIDQGFlag3
                                            Padre.Tag.SIDOrganizzazione = SIDOrganizzazione
                                            Padre.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_ORGANIZZAZIONE)
                                            Padre.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_ORGANIZZAZIONE)
                                        End If
                                    End If
                                    ' An expanded organisation is reloaded in full. A collapsed
                                    ' one gets just one flag, which is enough to give it a child
                                    ' and so an expand button in the TreeView.
                                    If Padre.IsExpanded Then
                                        CaricaQGFlag3OrganizzazioniFlag(Padre)
                                    Else
                                        CaricaQGFlag3OrganizzazioniFlagPrimoValore(Padre)
                                    End If
                                Loop
                            End If
                            .Close()
                        End With
                    Else
                        Padre = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                        Padre.ForeColor = Color.Red
                        Padre.Tag = New TipoNodo(TipoNodoAlberoStruttura.PermessiNegati)
                        Padre.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_ORGANIZZAZIONE_VIETATA)
                        Padre.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_ORGANIZZAZIONE_VIETATA)
                    End If
                End If

            Else
                MsgBox(My.Resources.Errore_connessione_al_database_Il_sistema_ha_risposto_con_il_seguente_messaggio + ": " + DescrizioneErrore_internal, MsgBoxStyle.OkOnly, My.Resources.Attenzione)
            End If
        End With
        Finally
        ' Runs on success and on any exception raised after the Try begins. Close is skipped only
        ' when the connection object was never created.
        If Not Connection_internal Is Nothing Then Connection_internal.Close()

        ' The bar is hidden only when this call showed it.
        If NumeroRecordNonDisponibili = True Then
            ProgressBarCaricamentoDati_internal.Visible = False
        End If
        Albero.EndUpdate()
        RaiseEvent MostraCursoreDefault()
        End Try

    End Sub

    ''' <summary>
    ''' Adds or renames a single FlagZear3 child under an organisation node: the flag for that
    ''' organisation and QGFlag3 that comes first in DescrizioneFlag3 order. Besides the connection
    ''' data, the Tag of NodoPadre must carry SIDQGFlag3 and SIDOrganizzazione. It raises no cursor
    ''' events and calls no BeginUpdate, so when called from CaricaQGFlag3Organizzazioni it runs
    ''' inside that method's update block.
    ''' </summary>
    Private Sub CaricaQGFlag3OrganizzazioniFlagPrimoValore(ByRef NodoPadre As TreeNode)

        Dim Padre As New TreeNode
        Dim CodiceServer As String
        Dim CodiceDatabase As String
        Dim Configurazione As ConfigurazioneLanleRix
        Dim VersioneDatabase As Version

        Dim CercaNodo As Integer
        Dim TrovatoNodo As Boolean
        Dim NodoCercato As TreeNode

        Dim SPCaricaNodiAlbero As New LanleRix.StoredProcedures.SP(ConnectionTimeOut_internal)

        CodiceServer = NodoPadre.Tag.NomeServer
        CodiceDatabase = NodoPadre.Tag.NomeDataBase
        Configurazione = NodoPadre.Tag.ConfigurazioneLanleRix
        VersioneDatabase = NodoPadre.Tag.VersioneDataBase

        Dim Connection_internal As SqlConnection
        Dim Command_internal As SqlCommand
        Dim Reader_internal As SqlDataReader = Nothing
        Dim RilevatoErrore As Boolean
        Dim RilevatoErrore_internal As Boolean
        Dim DescrizioneErrore_internal As String

        Dim SQL_internal As String
        Dim SIDQGFlag3 As Guid
        Dim SIDOrganizzazione As Guid
        Dim SIDFlag3 As Guid
        Dim DescrizioneFlag3 As String

        With Me
            ' Each call opens its own connection, because the caller's connection still holds an
            ' open reader while this runs.
            Connection_internal = New SqlConnection(SPCaricaNodiAlbero.StringaConnessione(CodiceServer, CodiceDatabase))
            Try
                Connection_internal.Open()
            Catch ex As Exception
                RilevatoErrore_internal = True
                DescrizioneErrore_internal = ex.Message
            End Try

            If RilevatoErrore_internal = False Then
                ' This Try has no Catch; it only makes sure the connection is closed. Exceptions
                ' other than those caught around ExecuteReader pass to the caller after Close.
                Try

                SQL_internal = "Select QueryRentadorQGFlag3Componenti.SIDQGFlag3 as SIDQGFlag3,"
                SQL_internal = SQL_internal + " QueryRentadorQGFlag3Componenti.SIDOrganizzazione as SIDOrganizzazione,"
                SQL_internal = SQL_internal + " QueryRentadorQGFlag3Componenti.SIDFlag3 as SIDFlag3,"
                SQL_internal = SQL_internal + " TipiFlag3.DescrizioneFlag3 as DescrizioneFlag3"
                SQL_internal = SQL_internal + " from QueryRentadorQGFlag3Componenti"
                SQL_internal = SQL_internal + " inner join Organizzazioni"
                SQL_internal = SQL_internal + "   on QueryRentadorQGFlag3Componenti.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                SQL_internal = SQL_internal + " inner join TipiFlag3"
                ' TipiFlag3 is joined on both organisation and flag, so a flag id is matched only
                ' within its own organisation.
                SQL_internal = SQL_internal + "   on (QueryRentadorQGFlag3Componenti.SIDOrganizzazione = TipiFlag3.SIDOrganizzazione"
                SQL_internal = SQL_internal + "   and QueryRentadorQGFlag3Componenti.SIDFlag3 = TipiFlag3.SIDFlag3)"
                SQL_internal = SQL_internal + " where QueryRentadorQGFlag3Componenti.SIDQGFlag3 = @SIDQGFlag3"
                SQL_internal = SQL_internal + "   and QueryRentadorQGFlag3Componenti.SIDOrganizzazione = @SIDOrganizzazione"
                SQL_internal = SQL_internal + " order by TipiFlag3.DescrizioneFlag3"
                Command_internal = New SqlCommand(SQL_internal, Connection_internal)
                ' Both ids are passed as text, as in the caller's queries.
                Command_internal.Parameters.AddWithValue("@SIDQGFlag3", NodoPadre.Tag.SIDQGFlag3.ToString)
                Command_internal.Parameters.AddWithValue("@SIDOrganizzazione", NodoPadre.Tag.SIDOrganizzazione.ToString)
                Try
                    Reader_internal = Command_internal.ExecuteReader
                Catch ex As Exception
                    RilevatoErrore = True
                    DescrizioneErrore_internal = ex.Message
                End Try
                If RilevatoErrore = False Then
                    With Reader_internal
                        ' Only the first row is read, which the ORDER BY makes the first by
                        ' description. With no rows nothing is added and the existing children
                        ' stay.
                        If .HasRows = True Then
                            .Read()
                            SIDQGFlag3 = .GetGuid(0)
                            SIDOrganizzazione = .GetGuid(1)
                            SIDFlag3 = .GetGuid(2)
                            DescrizioneFlag3 = Trim(.GetString(3))
                            NodoCercato = NodoPadre.FirstNode
                            TrovatoNodo = False
                            ' Same empty-parent split as in the caller, since the scan needs
                            ' FirstNode and LastNode.
                            If NodoPadre.FirstNode Is Nothing Then
                                Padre = NodoPadre.Nodes.Add(DescrizioneFlag3)
                                Padre.Tag = New TipoNodo(TipoNodoAlberoStruttura.FlagZear3)
                                Padre.Tag.NomeServer = CodiceServer
                                Padre.Tag.NomeDataBase = CodiceDatabase
                                Padre.Tag.ConfigurazioneLanleRix = Configurazione
                                Padre.Tag.VersioneDataBase = VersioneDatabase
                                Padre.Tag.SIDQGFlag3 = SIDQGFlag3
                                Padre.Tag.SIDOrganizzazione = SIDOrganizzazione
                                Padre.Tag.SIDFlag3 = SIDFlag3
                                Padre.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG)
                                Padre.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG)
                            Else
                                'cerco se esiste già un nodo con i parametri cercati
                                For CercaNodo = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index
                                    ' Only SIDFlag3 is compared. A child whose flag id matches is
                                    ' renamed instead of duplicated, and if several match, the
                                    ' last one wins.
                                    If CType(NodoCercato.Tag.SIDFlag3.ToString, String) = SIDFlag3.ToString Then
                                        TrovatoNodo = True
                                        Padre = NodoCercato
                                        Padre.Text = DescrizioneFlag3
                                    End If
                                    NodoCercato = NodoCercato.NextNode
                                Next
                                If TrovatoNodo = False Then
                                    Padre = NodoPadre.Nodes.Add(DescrizioneFlag3)
                                    Padre.Tag = New TipoNodo(TipoNodoAlberoStruttura.FlagZear3)
                                    Padre.Tag.NomeServer = CodiceServer
                                    Padre.Tag.NomeDataBase = CodiceDatabase
                                    Padre.Tag.ConfigurazioneLanleRix = Configurazione
                                    Padre.Tag.VersioneDataBase = VersioneDatabase
                                    Padre.Tag.SIDQGFlag3 = SIDQGFlag3
                                    Padre.Tag.SIDOrganizzazione = SIDOrganizzazione
                                    Padre.Tag.SIDFlag3 = SIDFlag3
                                    Padre.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG)
                                    Padre.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG)
                                End If
                            End If
                        End If
                        .Close()
                    End With
                Else
                    ' This method never removes such markers. The cleanup loop in
                    ' CaricaQGFlag3Organizzazioni looks only at its own direct children, one level
                    ' up.
                    Padre = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                    Padre.ForeColor = Color.Red
                    Padre.Tag = New TipoNodo(TipoNodoAlberoStruttura.PermessiNegati)
                    Padre.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG_VIETATO)
                    Padre.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG_VIETATO)
                End If

                Finally
                ' Reached only when Open succeeded, because the Try starts after the open check.
                Connection_internal.Close()
                End Try

            Else
                ' When the caller loops over its organisation rows, a failing connection here
                ' shows one message box per row.
                MsgBox(My.Resources.Errore_connessione_al_database_Il_sistema_ha_risposto_con_il_seguente_messaggio + ": " + DescrizioneErrore_internal, MsgBoxStyle.OkOnly, My.Resources.Attenzione)
            End If
        End With

    End Sub

#End Region

End Class
