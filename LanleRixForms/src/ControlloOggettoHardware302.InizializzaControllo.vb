' Keeps a control's input values and runs its one-time setup. The address properties remove spaces
' from the values they return. Two methods switch between showing a progress panel and showing the
' hardware tabs. InizializzaControllo stores the server, database and timeout, builds helper
' objects, then loads date formats, the database version and the configuration.
Partial Public Class ControlloOggettoHardware302
    Inherits System.Windows.Forms.UserControl

    ' Variabili di input


    Public Property IndirizzoIPv4() As String
        Get
            Return ModuloFunzioni.TogliCaratteriDaStringa(Me.IndirizzoIPv4Interno, " ")
        End Get
        Set(value As String)
            Me.IndirizzoIPv4Interno = ModuloFunzioni.TogliCaratteriDaStringa(value, " ")
        End Set
    End Property

    Public Property IndirizzoIPv6() As String
        Get
            Return ModuloFunzioni.TogliCaratteriDaStringa(Me.IndirizzoIPv6Interno, " ")
        End Get
        Set(value As String)
            ' Unlike IPv4, the value is stored as given, and spaces are removed only when read.
            Me.IndirizzoIPv6Interno = value
        End Set
    End Property

    Public Sub VisualizzaProgressBar()
        ' The panel and tabs are switched together, so only one is visible.
        Me.PanelProgressBar.Visible = True
        Me.TabControlHardware.Visible = False
    End Sub

    Public Sub NascondiProgressBar()
        Me.PanelProgressBar.Visible = False
        Me.TabControlHardware.Visible = True
    End Sub


    Public Sub InizializzaControllo(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Short)
        If Not Me.SwControlloInizializzato_internal Then

            ' The flag is set first, so any later call does nothing, even if this call throws.
            Me.SwControlloInizializzato_internal = True
            ' Imposta i valori di input
            Me.NomeServer_internal = NomeServer
            Me.NomeDataBase_internal = NomeDatabase
            Me.ConnectionTimeOut_internal = ConnectionTimeOut

            Me.Icone_internal = New IconeHardware.Icone
            Me.LogiXSP_internal = New StoredProcedures.SP(Me.ConnectionTimeOut_internal)
            Me.ChiaviRegistro_internal = New Registry.ChiaviRegistro
            Me.ModuliComuni_internal = New ModuliComuni.ModuliComuni(Me.ConnectionTimeOut_internal)

            Me.FormatoDataOraLunga_internal = Me.ChiaviRegistro_internal.FormatoDataOraLunga
            Me.FormatoDataLunga_internal = Me.ChiaviRegistro_internal.FormatoDataLunga
            Me.FormatoDataOraCorta_internal = Me.ChiaviRegistro_internal.FormatoDataOraBreve
            Me.FormatoDataCorta_internal = Me.ChiaviRegistro_internal.FormatoDataBreve

            ' These calls need the server and database names stored above.
            Me.VersioneDataBase_internal = Me.LogiXSP_internal.VersioneRidottaDatabase(Me.NomeServer_internal, Me.NomeDataBase_internal)
            Me.ConfigurazioneLanleRix_internal = Me.LogiXSP_internal.LX002_DatabaseLeggiConfigurazioneApplicazioneVirtuale(Me.NomeServer_internal, Me.NomeDataBase_internal)

        End If

    End Sub


End Class
