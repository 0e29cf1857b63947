' Prepares and opens a modal dialog for a parent call identified by organization, year and number.
' ShowDialogConDati first runs the one-time initialization, which stores the connection settings
' and creates the stored-procedure helper, registry keys and icon set. It then fills the form's
' properties and shows the dialog only when CaricaDati reports success.
Imports LanleRix.Registry
Imports LanleRix.ImageControls
Imports LanleRix.StoredProcedures
Imports LanleRix.IconeHardware
Partial Public Class FormApriChiamataFiglia
    Inherits System.Windows.Forms.Form

    Private SwControlloInizializzato_internal As Boolean
    Private NomeServer_internal As String
    Private NomeDataBase_internal As String
    Private ConnectionTimeOut_internal As Short
    Private VersioneDataBase_internal As Version
    Private LogiXSP_internal As SP
    Private ChiaviRegistro_internal As ChiaviRegistro
    Private Icone_internal As Icone

    Private Sub InizializzaControllo(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Short, ByVal VersioneDatabase As Version)
        ' The flag limits initialization to once per form instance, so later calls with a
        ' different server or timeout keep the first settings and helper objects.
        If SwControlloInizializzato_internal = False Then
            SwControlloInizializzato_internal = True
            NomeServer_internal = NomeServer
            NomeDataBase_internal = NomeDatabase
            ConnectionTimeOut_internal = ConnectionTimeOut
            VersioneDataBase_internal = VersioneDatabase
            LogiXSP_internal = New SP(ConnectionTimeOut)
            ChiaviRegistro_internal = New ChiaviRegistro
            Icone_internal = New Icone
        End If
    End Sub

    Public Sub ShowDialogConDati(ByVal Server As String, ByVal DataBase As String, ByVal ConnTimeOut As Short, ByVal VersioneDB As Version, ByVal Organizzazione As Guid, ByVal Anno As Short, ByVal Chiamata As Integer, ByVal LongDateTimeFormat As String)
        InizializzaControllo(Server, DataBase, ConnTimeOut, VersioneDB)
        FormatoDataOraLunga = LongDateTimeFormat
        SIDOrganizzazione = Organizzazione
        AnnoRiferimentoChiamataMadre = Anno
        NumeroChiamataMadre = Chiamata
        ' Icone_internal exists only after the initialization call above, so this assignment must
        ' stay after it.
        AlberoOggetto.ImageList = Icone_internal.ImageListDinamica
        If CaricaDati() Then
            Me.ShowDialog()
        End If
        Anno = AnnoRiferimentoChiamataFiglia
        Chiamata = NumeroChiamataFiglia
    End Sub

End Class
