' Builds, one level at a time, the nodes of the Asset control's structure tree. Each method reads
' what it needs from its parent node's late-bound Tag and copies those values into every child's
' TipoNodo, so each node can serve as the parent for the next load. Shared state comes from the
' control: ControlloConnesso_internal gates the folder loader, ConnectionTimeOut_internal sizes
' every SP-built connection, and Icone_internal.ImageListDinamica supplies the icons by key. The
' loaders must run in order: CaricaMacroOrganizzazioniPrimaOrganizzazione reads
' Tag.SIDMacroOrganizzazione, which only a macro-organisation node created by
' CaricaMacroOrganizzazioniPrimoValore carries.
Imports LanleRix.StoredProcedures
Imports LanleRix.ImageControls
Imports LanleRix.IconeHardware
Imports System.ServiceProcess
Imports LanleRix.Registry
Imports LanleRix.Forms
Imports System.Data.OleDb
Imports LanleRix.ModuliStampa
Imports LanleRix.DBM
Imports LanleRixCon.MetodiRemoti
Imports rm = LanleRixCon.MetodiRemoti
Imports System.Data.SqlClient
Imports DormeNix.RemoteMethods
Imports rmOpn = DormeNix.RemoteMethods
Imports System.ComponentModel
Partial Public Class Asset
	Inherits UserControl

#Region " Windows Form Designer generated code "

#End Region

#Region " Funzioni per il caricamento dell'albero nodo per nodo "

	''' <summary>
	''' Adds a "global queries" folder under NodoPadre with six subfolders: macro-organisations,
	''' regions, technicians and three flags. It adds them only when the control is connected
	''' and the configuration is multi-technician. NodoPadre.Tag is late-bound and must expose
	''' NomeServer, NomeDataBase, ConfigurazioneLanleRix, VersioneDataBase and NodoAperto.
	''' </summary>
	Private Sub CaricaQueryRentador(ByVal NodoPadre As TreeNode)

		' Both nodes are created here but replaced by the node that Nodes.Add returns, so the
		' instances made in these declarations are never placed in the tree.
		Dim NodoQD As New TreeNode
		Dim NodoQG As New TreeNode
		Dim NomeServer As String
		Dim NomeDataBase As String
		Dim ConfigurazioneLanleRix As ConfigurazioneLanleRix
		Dim VersioneDB As Version

		' The parent is marked open before the connection and configuration checks, so it stays
		' marked open even when no child is added.
		NodoPadre.Tag.NodoAperto = True

		' The parent's context is copied into locals once, so all six subfolders get the same
		' server, database, configuration and version.
		NomeServer = NodoPadre.Tag.NomeServer
		NomeDataBase = NodoPadre.Tag.NomeDataBase
		ConfigurazioneLanleRix = NodoPadre.Tag.ConfigurazioneLanleRix
		VersioneDB = NodoPadre.Tag.VersioneDataBase

		If ControlloConnesso_internal = True Then

			' The comparison reads the parent Tag directly and not the local copy, but both hold
			' the same value; the folder set appears only when it equals STANDARD, and any other
			' configuration leaves the parent empty.
			If NodoPadre.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix.STANDARD Then
				' Nodes.Add(String) returns the TreeNode it creates, which is what lets its Tag
				' and icons be set right away.
				NodoQD = NodoPadre.Nodes.Add(My.Resources.Query_globali)
				NodoQD.Tag = New TipoNodo(TipoNodoAlberoStruttura.QueryGlobali)
				NodoQD.Tag.NomeServer = NomeServer
				NodoQD.Tag.NomeDataBase = NomeDataBase
				NodoQD.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
				NodoQD.Tag.VersioneDataBase = VersioneDB
				' ImageList.Images.IndexOfKey returns -1 for an unknown key, so a missing image
				' name gives a node with no icon rather than an error.
				NodoQD.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey((Icone_internal.IMMAGINE_CARTELLA_CHIUSA))
				NodoQD.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey((Icone_internal.IMMAGINE_CARTELLA_APERTA))
				' NodoQG is reused for each subfolder; the six blocks differ only in caption and
				' TipoNodoAlberoStruttura value, and they are added under NodoQD in this order.
				NodoQG = NodoQD.Nodes.Add(My.Resources.Macro_organizzazioni)
				NodoQG.Tag = New TipoNodo(TipoNodoAlberoStruttura.MacroOrganizzazioni)
				NodoQG.Tag.NomeServer = NomeServer
				NodoQG.Tag.NomeDataBase = NomeDataBase
				NodoQG.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
				NodoQG.Tag.VersioneDataBase = VersioneDB
				NodoQG.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey((Icone_internal.IMMAGINE_CARTELLA_CHIUSA))
				NodoQG.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey((Icone_internal.IMMAGINE_CARTELLA_APERTA))
				NodoQG = NodoQD.Nodes.Add(My.Resources.Regioni)
				NodoQG.Tag = New TipoNodo(TipoNodoAlberoStruttura.Regioni)
				NodoQG.Tag.NomeServer = NomeServer
				NodoQG.Tag.NomeDataBase = NomeDataBase
				NodoQG.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
				NodoQG.Tag.VersioneDataBase = VersioneDB
				NodoQG.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey((Icone_internal.IMMAGINE_CARTELLA_CHIUSA))
				NodoQG.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey((Icone_internal.IMMAGINE_CARTELLA_APERTA))
				NodoQG = NodoQD.Nodes.Add(My.Resources.Tecnici)
				NodoQG.Tag = New TipoNodo(TipoNodoAlberoStruttura.Tecnici)
				NodoQG.Tag.NomeServer = NomeServer
				NodoQG.Tag.NomeDataBase = NomeDataBase
				NodoQG.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
				NodoQG.Tag.VersioneDataBase = VersioneDB
				NodoQG.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey((Icone_internal.IMMAGINE_CARTELLA_CHIUSA))
				NodoQG.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey((Icone_internal.IMMAGINE_CARTELLA_APERTA))
				NodoQG = NodoQD.Nodes.Add(My.Resources.Flag_1)
				NodoQG.Tag = New TipoNodo(TipoNodoAlberoStruttura.Flag1)
				NodoQG.Tag.NomeServer = NomeServer
				NodoQG.Tag.NomeDataBase = NomeDataBase
				NodoQG.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
				NodoQG.Tag.VersioneDataBase = VersioneDB
				NodoQG.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey((Icone_internal.IMMAGINE_CARTELLA_CHIUSA))
				NodoQG.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey((Icone_internal.IMMAGINE_CARTELLA_APERTA))
				NodoQG = NodoQD.Nodes.Add(My.Resources.Flag_2)
				NodoQG.Tag = New TipoNodo(TipoNodoAlberoStruttura.Flag2)
				NodoQG.Tag.NomeServer = NomeServer
				NodoQG.Tag.NomeDataBase = NomeDataBase
				NodoQG.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
				NodoQG.Tag.VersioneDataBase = VersioneDB
				NodoQG.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey((Icone_internal.IMMAGINE_CARTELLA_CHIUSA))
				NodoQG.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey((Icone_internal.IMMAGINE_CARTELLA_APERTA))
				NodoQG = NodoQD.Nodes.Add(My.Resources.Flag_3)
				NodoQG.Tag = New TipoNodo(TipoNodoAlberoStruttura.Flag3)
				NodoQG.Tag.NomeServer = NomeServer
				NodoQG.Tag.NomeDataBase = NomeDataBase
				NodoQG.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
				NodoQG.Tag.VersioneDataBase = VersioneDB
				NodoQG.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey((Icone_internal.IMMAGINE_CARTELLA_CHIUSA))
				NodoQG.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey((Icone_internal.IMMAGINE_CARTELLA_APERTA))
			End If

		End If
	End Sub

	''' <summary>
	''' Adds or refreshes one macro-organisation child under NodoPadre, using the first row returned
	''' by QueryRentadorMacroOrganizzazioni in description order. It matches existing children by
	''' SID so that a reload does not duplicate them. Connection failure shows a message box, and
	''' query failure adds a red access-denied node.
	''' </summary>
	Private Sub CaricaMacroOrganizzazioniPrimoValore(ByRef NodoPadre As TreeNode)

		Dim NodoMacroOrganizzazione As New TreeNode

		Dim NomeServer As String
		Dim NomeDataBase As String
		Dim ConfigurazioneLanleRix As ConfigurazioneLanleRix
		Dim VersioneDB As Version

		Dim i As Integer
		Dim primo As Boolean

		Dim NodoNext As TreeNode

		' SP is built with the control's timeout and is used here only to build the connection
		' string from the parent's server and database.
		Dim SPLocali As New SP(ConnectionTimeOut_internal)
		Dim StringaConnessioneLocale As String
		Dim ConnLocale As SqlConnection
		Dim CmdLocale As SqlCommand
		Dim DtRLocale As SqlDataReader = Nothing
		Dim ErroreLetturaLocale As Boolean
		Dim ErroreDescrizioneLocale As String
		Dim SelectStringLocale As String

		Dim SIDMacroOrganizzazione As Guid
		Dim DescrizioneMacroOrganizzazione As String

		NomeServer = NodoPadre.Tag.NomeServer
		NomeDataBase = NodoPadre.Tag.NomeDataBase
		ConfigurazioneLanleRix = NodoPadre.Tag.ConfigurazioneLanleRix
		VersioneDB = NodoPadre.Tag.VersioneDataBase

		StringaConnessioneLocale = SPLocali.StringaConnessione(NomeServer, NomeDataBase)
		ConnLocale = New SqlConnection(StringaConnessioneLocale)

		' An open failure is only recorded here; the flag skips all tree work and the stored
		' message is shown in the message box at the end.
		Try
			ConnLocale.Open()
		Catch e As Exception
			ErroreLetturaLocale = True
			ErroreDescrizioneLocale = e.Message
		End Try

		If ErroreLetturaLocale = False Then  ' altrimenti va in errore tutto
			Try
			' The query takes no parameters, so every macro-organisation in the table is returned,
			' sorted by description.
			SelectStringLocale = "Select SIDMacroOrganizzazione, DescrizioneMacroOrganizzazione"
			SelectStringLocale = SelectStringLocale & " from QueryRentadorMacroOrganizzazioni"
			SelectStringLocale = SelectStringLocale & " order by DescrizioneMacroOrganizzazione"

			CmdLocale = New SqlCommand(SelectStringLocale, ConnLocale)

			' A failed ExecuteReader leaves the connection open; the Finally below still closes
			' it.
			Try
				DtRLocale = CmdLocale.ExecuteReader
			Catch e As Exception
				ErroreLetturaLocale = True
				ErroreDescrizioneLocale = e.Message
			End Try

			If ErroreLetturaLocale = False Then ' altrimenti va in errore tutto
				With (DtRLocale)
					' With no rows nothing is added or changed, and NodoPadre keeps whatever
					' children it had.
					If .HasRows Then
						' Read is called only once, so only the first macro-organisation in
						' description order is handled; any further rows are discarded when the
						' reader closes.
						.Read()

						SIDMacroOrganizzazione = .GetGuid(0)
						' GetGuid and GetString throw if the column is NULL, so the table must
						' hold non-null values in both columns.
						DescrizioneMacroOrganizzazione = Trim(.GetString(1))

						NodoNext = NodoPadre.FirstNode
						primo = False

						' With no existing children the loop below cannot run, since FirstNode and
						' LastNode are Nothing, so the node is added directly.
						If NodoPadre.FirstNode Is Nothing Then
							NodoMacroOrganizzazione = NodoPadre.Nodes.Add(DescrizioneMacroOrganizzazione)
							NodoMacroOrganizzazione.Tag = New TipoNodo(TipoNodoAlberoStruttura.MacroOrganizzazione)
							NodoMacroOrganizzazione.Tag.NomeServer = NomeServer
							NodoMacroOrganizzazione.Tag.NomeDataBase = NomeDataBase
							NodoMacroOrganizzazione.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
							NodoMacroOrganizzazione.Tag.VersioneDataBase = VersioneDB
							NodoMacroOrganizzazione.Tag.SIDMacroOrganizzazione = SIDMacroOrganizzazione
							NodoMacroOrganizzazione.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_QG_MACROORGANIZZAZIONE)
							NodoMacroOrganizzazione.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_QG_MACROORGANIZZAZIONE)
						Else
							' The index range only counts the children, while NodoNext does the
							' walking; with children at indexes 0 to 2 the loop runs three times.
							' There is no early exit, so if two children share the SID, the later
							' one ends up in NodoMacroOrganizzazione. Each child's Tag must expose
							' SIDMacroOrganizzazione, or the late-bound read fails at run time.
							For i = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index
								' Both Guids are compared by their string form. For example, a row
								' SID equal to the second child's SID sets primo at i = 1 and only
								' renames that node.
								If (NodoNext.Tag.SIDMacroOrganizzazione).ToString = SIDMacroOrganizzazione.ToString Then
									primo = True
									NodoMacroOrganizzazione = NodoNext
									' A matching node keeps its Tag and children, and only its
									' caption is refreshed from the database.
									NodoMacroOrganizzazione.Text = DescrizioneMacroOrganizzazione
								End If

								NodoNext = NodoNext.NextNode
							Next

							' Reached only when no child matched, so the new node is appended
							' after the existing children.
							If primo = False Then
								NodoMacroOrganizzazione = NodoPadre.Nodes.Add(DescrizioneMacroOrganizzazione)
								NodoMacroOrganizzazione.Tag = New TipoNodo(TipoNodoAlberoStruttura.MacroOrganizzazione)
								NodoMacroOrganizzazione.Tag.NomeServer = NomeServer
								NodoMacroOrganizzazione.Tag.NomeDataBase = NomeDataBase
								NodoMacroOrganizzazione.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
								NodoMacroOrganizzazione.Tag.VersioneDataBase = VersioneDB
								NodoMacroOrganizzazione.Tag.SIDMacroOrganizzazione = SIDMacroOrganizzazione
								NodoMacroOrganizzazione.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_QG_MACROORGANIZZAZIONE)
								NodoMacroOrganizzazione.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_QG_MACROORGANIZZAZIONE)
							End If

						End If
					End If

					' The reader is closed inside the Try so that the connection closed in Finally
					' has no open reader on it.
					.Close()
				End With

			Else
				' This placeholder's Tag holds only the type Nessuno, with no server or database,
				' so code reading those values from it finds them empty.
				NodoMacroOrganizzazione = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
				NodoMacroOrganizzazione.ForeColor = Color.Red
				NodoMacroOrganizzazione.Tag = New TipoNodo(TipoNodoAlberoStruttura.Nessuno)
				NodoMacroOrganizzazione.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_QG_MACROORGANIZZAZIONE_VIETATA)
				NodoMacroOrganizzazione.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_QG_MACROORGANIZZAZIONE_VIETATA)
			End If

			Finally
			' Runs on success, on a query failure and on any exception while the tree is being
			' filled, so the connection is closed in every case.
			ConnLocale.Close()
			End Try
		Else
			' Reached only when Open failed; the tree is left untouched.
			MsgBox(My.Resources.Errore_connessione_al_database_Il_sistema_ha_risposto_con_il_seguente_messaggio + ": " + ErroreDescrizioneLocale, MsgBoxStyle.OkOnly, My.Resources.Attenzione)
		End If


	End Sub

	''' <summary>
	''' Adds or refreshes one organisation child under a macro-organisation node, using the first
	''' organisation returned for NodoPadre's SIDMacroOrganizzazione in description order. It
	''' follows the same open, read-one-row, match-by-SID and error pattern as the
	''' macro-organisation loader, but matches on SIDOrganizzazione.
	''' </summary>
	Private Sub CaricaMacroOrganizzazioniPrimaOrganizzazione(ByRef NodoPadre As TreeNode)

		Dim NodoMacroOrganizzazione As New TreeNode

		Dim NomeServer As String
		Dim NomeDataBase As String
		Dim ConfigurazioneLanleRix As ConfigurazioneLanleRix
		Dim VersioneDB As Version

		Dim i As Integer
		Dim primo As Boolean

		Dim NodoNext As TreeNode

		Dim SPLocali As New SP(ConnectionTimeOut_internal)
		Dim StringaConnessioneLocale As String
		Dim ConnLocale As SqlConnection
		Dim CmdLocale As SqlCommand
		Dim DtRLocale As SqlDataReader = Nothing
		Dim ErroreLetturaLocale As Boolean
		Dim ErroreDescrizioneLocale As String
		Dim SelectStringLocale As String

		Dim SIDMacroOrganizzazione As Guid
		Dim SIDOrganizzazione As Guid
		Dim DescrizioneOrganizzazione As String

		NomeServer = NodoPadre.Tag.NomeServer
		NomeDataBase = NodoPadre.Tag.NomeDataBase
		ConfigurazioneLanleRix = NodoPadre.Tag.ConfigurazioneLanleRix
		VersioneDB = NodoPadre.Tag.VersioneDataBase

		StringaConnessioneLocale = SPLocali.StringaConnessione(NomeServer, NomeDataBase)
		ConnLocale = New SqlConnection(StringaConnessioneLocale)

		Try
			ConnLocale.Open()
		Catch e As Exception
			ErroreLetturaLocale = True
			ErroreDescrizioneLocale = e.Message
		End Try

		If ErroreLetturaLocale = False Then  ' altrimenti va in errore tutto
			Try
			' The inner join keeps only components whose SIDOrganizzazione exists in
			' Organizzazioni, and the description comes from that table.
			SelectStringLocale = "Select QueryRentadorMacroOrganizzazioniComponenti.SIDMacroOrganizzazione as SIDMacroOrganizzazione,"
			SelectStringLocale = SelectStringLocale & " QueryRentadorMacroOrganizzazioniComponenti.SIDOrganizzazione as SIDOrganizzazione,"
			SelectStringLocale = SelectStringLocale & " Organizzazioni.DescrizioneOrganizzazione as DescrizioneOrganizzazione"
			SelectStringLocale = SelectStringLocale & " from QueryRentadorMacroOrganizzazioniComponenti"
			SelectStringLocale = SelectStringLocale & " inner join Organizzazioni"
			SelectStringLocale = SelectStringLocale & "   on QueryRentadorMacroOrganizzazioniComponenti.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
			SelectStringLocale = SelectStringLocale & " where SIDMacroOrganizzazione = @SIDMacroOrganizzazione"
			SelectStringLocale = SelectStringLocale & " order by Organizzazioni.DescrizioneOrganizzazione"

			CmdLocale = New SqlCommand(SelectStringLocale, ConnLocale)
			' The parent's Guid is passed as a string, so SQL Server converts it when comparing it
			' with the filtered column.
			CmdLocale.Parameters.AddWithValue("@SIDMacroOrganizzazione", NodoPadre.Tag.SIDMacroOrganizzazione.ToString)

			Try
				DtRLocale = CmdLocale.ExecuteReader
			Catch e As Exception
				ErroreLetturaLocale = True
				ErroreDescrizioneLocale = e.Message
			End Try

			If ErroreLetturaLocale = False Then  ' altrimenti va in errore tutto
				With (DtRLocale)
					If .HasRows Then
						.Read()

						' Because of the where clause, this value always equals the parent's
						' SIDMacroOrganizzazione; it is stored on the child so that the child
						' carries both keys.
						SIDMacroOrganizzazione = .GetGuid(0)
						SIDOrganizzazione = .GetGuid(1)
						DescrizioneOrganizzazione = Trim(.GetString(2))

						NodoNext = NodoPadre.FirstNode
						primo = False

						If NodoPadre.FirstNode Is Nothing Then
							NodoMacroOrganizzazione = NodoPadre.Nodes.Add(DescrizioneOrganizzazione)
							' The variable keeps the macro-organisation name but holds an
							' organisation node, typed Organizzazione.
							NodoMacroOrganizzazione.Tag = New TipoNodo(TipoNodoAlberoStruttura.Organizzazione)
							NodoMacroOrganizzazione.Tag.NomeServer = NomeServer
							NodoMacroOrganizzazione.Tag.NomeDataBase = NomeDataBase
							NodoMacroOrganizzazione.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
							NodoMacroOrganizzazione.Tag.VersioneDataBase = VersioneDB
							NodoMacroOrganizzazione.Tag.SIDMacroOrganizzazione = SIDMacroOrganizzazione
							NodoMacroOrganizzazione.Tag.SIDOrganizzazione = SIDOrganizzazione
							NodoMacroOrganizzazione.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_ORGANIZZAZIONE)
							NodoMacroOrganizzazione.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_ORGANIZZAZIONE)
						Else
							' Every existing child's Tag must expose SIDOrganizzazione for this
							' walk; as in the macro-organisation loader, the last matching child
							' wins.
							For i = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index
								If (NodoNext.Tag.SIDOrganizzazione).ToString = SIDOrganizzazione.ToString Then
									primo = True
									NodoMacroOrganizzazione = NodoNext
									NodoMacroOrganizzazione.Text = DescrizioneOrganizzazione
								End If

								NodoNext = NodoNext.NextNode
							Next

							If primo = False Then
								NodoMacroOrganizzazione = NodoPadre.Nodes.Add(DescrizioneOrganizzazione)
								NodoMacroOrganizzazione.Tag = New TipoNodo(TipoNodoAlberoStruttura.Organizzazione)
								NodoMacroOrganizzazione.Tag.NomeServer = NomeServer
								NodoMacroOrganizzazione.Tag.NomeDataBase = NomeDataBase
								NodoMacroOrganizzazione.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
								NodoMacroOrganizzazione.Tag.VersioneDataBase = VersioneDB
								NodoMacroOrganizzazione.Tag.SIDMacroOrganizzazione = SIDMacroOrganizzazione
								NodoMacroOrganizzazione.Tag.SIDOrganizzazione = SIDOrganizzazione
								NodoMacroOrganizzazione.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_ORGANIZZAZIONE)
								NodoMacroOrganizzazione.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_ORGANIZZAZIONE)
							End If

						End If
					End If

					.Close()
				End With

			Else
				' The access-denied node uses the forbidden macro-organisation icon here as well,
				' so it looks the same at both levels.
				NodoMacroOrganizzazione = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
				NodoMacroOrganizzazione.ForeColor = Color.Red
				NodoMacroOrganizzazione.Tag = New TipoNodo(TipoNodoAlberoStruttura.Nessuno)
				NodoMacroOrganizzazione.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_QG_MACROORGANIZZAZIONE_VIETATA)
				NodoMacroOrganizzazione.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_QG_MACROORGANIZZAZIONE_VIETATA)
			End If

			Finally
			ConnLocale.Close()
			End Try
		Else
			' As above, only a failed Open leads here, and nothing is added under NodoPadre.
			MsgBox(My.Resources.Errore_connessione_al_database_Il_sistema_ha_risposto_con_il_seguente_messaggio + ": " + ErroreDescrizioneLocale, MsgBoxStyle.OkOnly, My.Resources.Attenzione)
		End If


	End Sub

#End Region

End Class
