''' <summary>
''' Shows one incoming link into the parent control's operation: the source operation's code and
''' description, plus the description of its solution type. When the source code is 0, resource
''' start-up texts are shown instead. The constructor keeps the parent, whose connection settings
''' are used once to look up the solution-type description from the three SIDs. Code and description
''' can be changed later through the CodiceOperazioneFrom property and RinominaOperazione. The
''' remove button passes the link's keys plus the parent's CodiceOperazione to listeners through an
''' event.
''' </summary>
Public Class ListaOperazioniFromControlloContenuto

#Region "VARIABILI LOCALI"

    Private ControlloPadre_internal As ListaOperazioniControlloContenuto_virtual
    Private CodiceOperazioneFrom_internal As Integer = 0
    ''' <summary>
    ''' Each SID starts as ModuloFunzioni.GUID_NULLO and is set only by the constructor, since the
    ''' matching properties are read-only.
    ''' </summary>
    Private SIDTipoSoluzione1OperazioneFrom_internal As Guid = ModuloFunzioni.GUID_NULLO
    Private SIDTipoSoluzione2OperazioneFrom_internal As Guid = ModuloFunzioni.GUID_NULLO
    Private SIDTipoSoluzione3OperazioneFrom_internal As Guid = ModuloFunzioni.GUID_NULLO

#End Region

#Region "COSTRUTTORE"
    Public Sub New(ByRef ControlloPadre As ListaOperazioniControlloContenuto_virtual, ByVal CodiceOperazioneFrom As Integer, ByVal DescrizioneOperazioneFrom As String, ByVal SIDTipoSoluzione1 As Guid, ByVal SIDTipoSoluzione2 As Guid, ByVal SIDTipoSoluzione3 As Guid)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        ControlloPadre_internal = ControlloPadre

        ' ControlloPadre must not be Nothing here, because its ConnectionTimeOut is read before
        ' the branch, even when the code is 0.
        Dim MetodiComuniLF As New LanleRix.ModuliComuni.ModuliComuni(ControlloPadre_internal.ConnectionTimeOut)
        CodiceOperazioneFrom_internal = CodiceOperazioneFrom
        SIDTipoSoluzione1OperazioneFrom_internal = SIDTipoSoluzione1
        SIDTipoSoluzione2OperazioneFrom_internal = SIDTipoSoluzione2
        SIDTipoSoluzione3OperazioneFrom_internal = SIDTipoSoluzione3

        ' Code 0 marks the start-up link, so no database lookup runs and resource texts fill all
        ' three labels.
        If CodiceOperazioneFrom = 0 Then
            LabelCodiceOperazioneFrom.Text = My.Resources.AVVIO
            LabelDescrizioneOperazioneFrom.Text = My.Resources.AVVIO
            LabelDescrizioneTipoSoluzione.Text = My.Resources.Esegui_all_avvio
        Else
            ' The Integer is converted to text implicitly, so 12 displays as "12".
            LabelCodiceOperazioneFrom.Text = CodiceOperazioneFrom
            LabelDescrizioneOperazioneFrom.Text = DescrizioneOperazioneFrom
            ' The lookup combines the parent's server, database and organisation SID with the
            ' three stored solution-type SIDs.
            LabelDescrizioneTipoSoluzione.Text = MetodiComuniLF.LeggiDescrizioneTipoSoluzione(ControlloPadre_internal.NomeServer, ControlloPadre_internal.NomeDatabase, ControlloPadre_internal.SIDOrganizzazione, SIDTipoSoluzione1OperazioneFrom_internal, SIDTipoSoluzione2OperazioneFrom_internal, SIDTipoSoluzione3OperazioneFrom_internal)
        End If

    End Sub
#End Region

#Region "METODI PUBBLICI"
    ''' <summary>
    ''' Only the label changes; no field keeps the new description.
    ''' </summary>
    Public Sub RinominaOperazione(ByVal NuovaDescrizioneOperazione As String)

        LabelDescrizioneOperazioneFrom.Text = NuovaDescrizioneOperazione

    End Sub
#End Region

#Region "PROPRIETA"
    Public Property CodiceOperazioneFrom() As Integer
        Get
            Return CodiceOperazioneFrom_internal
        End Get
        Set(ByVal value As Integer)
            ' Field and label are updated together, so later remove events carry the new code.
            CodiceOperazioneFrom_internal = value
            LabelCodiceOperazioneFrom.Text = value
        End Set
    End Property

    Public ReadOnly Property SIDTipoSoluzione1OperazioneFrom() As Guid
        Get
            Return SIDTipoSoluzione1OperazioneFrom_internal
        End Get
    End Property
    Public ReadOnly Property SIDTipoSoluzione2OperazioneFrom() As Guid
        Get
            Return SIDTipoSoluzione2OperazioneFrom_internal
        End Get
    End Property
    Public ReadOnly Property SIDTipoSoluzione3OperazioneFrom() As Guid
        Get
            Return SIDTipoSoluzione3OperazioneFrom_internal
        End Get
    End Property
#End Region

#Region "EVENTI CONTROLLO"

    Private Sub OggettoControllo_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Me.GlobalizzaControlli()
    End Sub
    Public Sub GlobalizzaControlli()

    End Sub
    Private Sub ButtonRimuoviCollegamentoOperazioneFrom_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonRimuoviCollegamentoOperazioneFrom.Click

        ' CodiceOperazioneGoTo is read from the parent at click time rather than stored, so it
        ' follows the parent's current code.
        RaiseEvent RichiestaEliminazioneCollegamentoOperazioneSenzaRenumber(CodiceOperazioneFrom_internal, SIDTipoSoluzione1OperazioneFrom_internal, SIDTipoSoluzione2OperazioneFrom_internal, SIDTipoSoluzione3OperazioneFrom_internal, ControlloPadre_internal.CodiceOperazione)

    End Sub
#End Region

#Region "EVENTI"
    ''' <summary>
    ''' This event is raised only by the remove button; the control itself removes nothing and
    ''' leaves that to handlers.
    ''' </summary>
    Public Event RichiestaEliminazioneCollegamentoOperazioneSenzaRenumber(ByVal CodiceOperazioneFrom As Integer, ByVal SIDTipoSoluzione1OperazioneFrom As Guid, ByVal SIDTipoSoluzione2OperazioneFrom As Guid, ByVal SIDTipoSoluzione3OperazioneFrom As Guid, ByVal CodiceOperazioneGoTo As Integer)
#End Region

End Class
