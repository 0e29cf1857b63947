Partial Public Class SP

#Disable Warning IDE1006 ' Naming Styles
#Enable Warning IDE1006 ' Naming Styles

#Region "Chiamate"

#Region "Approva"

#Region "350"

#Disable Warning IDE1006 ' Naming Styles
    ''' <summary>
    ''' Elimina l'approvazione esistente su una chiamata da parte del contatto
    ''' </summary>
    ''' <param name="NomeServer">Nome del server</param>
    ''' <param name="NomeDataBase">Nome del database</param>
    ''' <param name="SIDTipoChiamata">Rappresenta la tipologia della chiamata che si vuole aggiornare</param>
    ''' <param name="AnnoRiferimento">Rappresenta l'anno di riferimento della chiamata che si vuole aggiornare</param>
    ''' <param name="NumeroChiamata">Rappresenta il progressivo della chiamata che si vuole aggiornare; non è nullo.</param>
    ''' <param name="TestoWorkinfo">Rappresenta la descrizione dell'operazione</param>
    ''' <param name="SwPublic">Indica se la lavorazione è stata inserita pubblicamente o meno</param>
    Public Sub SPChiamataRimuoviApprovazione(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As Guid, ByVal SIDTipoChiamata As Guid, ByVal AnnoRiferimento As Short, ByVal NumeroChiamata As Integer, ByVal TestoWorkinfo As String, ByVal SwPublic As Boolean)
        ' The reduced version is the cache flag, so it is assigned after the full one. If reading
        ' the full version throws, it stays Nothing and the next call reads it again. The methods
        ' here fill it only when it is Nothing, so later calls on this instance that pass another
        ' server or database keep the version read first.
        If VersioneRidottaDataBase_internal Is Nothing Then
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        ' Always uses the 3.5.0 procedure set; the version read above is not consulted here. It
        ' stays cached for methods that branch on it, such as SPChiamataChiudi.
        Dim op As New SP35(ConnectionTimeOut_internal)
        op.SPChiamataRimuoviApprovazione350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, TestoWorkinfo, SwPublic)
        ' Copies the procedure's error state into this instance. The EseguiProcessoAScalare
        ' methods read NumeroErroreProcedura right after, so this has to remain the last step. The
        ' procedure object is created for each call and is not kept.
        ImpostaValoriDiErrore(op.ErroreProcedura, op.DescrizioneErrore, op.NumeroErroreProcedura)
    End Sub

    ''' <summary>
    ''' Versione asincrona di SPChiamataRimuoviApprovazione
    ''' </summary>
    Public Sub SPChiamataRimuoviApprovazione_ASYNC(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As Guid, ByVal SIDTipoChiamata As Guid, ByVal AnnoRiferimento As Short, ByVal NumeroChiamata As Integer, ByVal TestoWorkinfo As String, ByVal SwPublic As Boolean)
        If VersioneRidottaDataBase_internal Is Nothing Then
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        Dim op As New SP35(ConnectionTimeOut_internal)
        op.SPChiamataRimuoviApprovazione350_ASYNC(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, TestoWorkinfo, SwPublic)
        ImpostaValoriDiErrore(op.ErroreProcedura, op.DescrizioneErrore, op.NumeroErroreProcedura)
    End Sub

#End Region
#Enable Warning IDE1006 ' Naming Styles

#End Region

#Region "Disapprova"

#Disable Warning IDE1006 ' Naming Styles
#Disable Warning IDE1006 ' Naming Styles
    ''' <summary>
    ''' Always makes two procedure calls: first with rights checks, then a second one without them.
    ''' Afterwards the error values are those of the second call, because the first call's values
    ''' are overwritten. Both steps share this instance's error state, so a call running at the same
    ''' time on the same instance could change the value tested in between.
    ''' </summary>
    Public Sub EseguiProcessoAScalare_SPChiamataDisapprovaEChiudi(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SIDOrganizzazione As Guid, ByVal SIDTipoChiamata As Guid, ByVal AnnoRiferimento As Short, ByVal NumeroChiamata As Integer, ByVal SIDTipoSoluzione1 As Guid, ByVal SIDTipoSoluzione2 As Guid, ByVal SIDTipoSoluzione3 As Guid, ByVal NoteSoluzione As String)

        SPChiamataDisapprovaEChiudi(NomeServer, NomeDataBase, True, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, SIDTipoSoluzione1, SIDTipoSoluzione2, SIDTipoSoluzione3, NoteSoluzione)
        ' Only error number 23 from the first, rights-checked call repeats the same procedure with
        ' rights checks off. Any other value left by that call leads to
        ' SPChiamataMiaDisapprovaEChiudi, also with rights checks off. This test depends on
        ' SPChiamataDisapprovaEChiudi having copied the error values into this instance before
        ' returning.
        If NumeroErroreProcedura = 23 Then

            SPChiamataDisapprovaEChiudi(NomeServer, NomeDataBase, False, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, SIDTipoSoluzione1, SIDTipoSoluzione2, SIDTipoSoluzione3, NoteSoluzione)
        Else
            SPChiamataMiaDisapprovaEChiudi(NomeServer, NomeDataBase, False, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, SIDTipoSoluzione1, SIDTipoSoluzione2, SIDTipoSoluzione3, NoteSoluzione)
        End If
    End Sub

#Region "350"

    ''' <summary>
    ''' Disaprova e chiude la chiamata da parte del contatto.
    ''' Se la chiamata risulta già disapprovata, e questo è il caso in cui viene chiusa direttamente dal contatto, viene prima rimossa la disapprovazione.
    ''' In questo caso, se la chiusura è imminente per scadenza dell'apposita data, non viene ricalcolata la data di scadenza.
    ''' </summary>
    ''' <param name="NomeServer">Nome del server</param>
    ''' <param name="NomeDataBase">Nome del database</param>
    ''' <param name="SIDTipoChiamata">Rappresenta la tipologia della chiamata che si vuole aggiornare</param>
    ''' <param name="AnnoRiferimento">Rappresenta l'anno di riferimento della chiamata che si vuole aggiornare</param>
    ''' <param name="NumeroChiamata">Rappresenta il progressivo della chiamata che si vuole aggiornare; non è nullo.</param>
    ''' <param name="SIDTipoSoluzione1">Rappresenta la descrizione della soluzione che ha condotto alla chiusura della chiamata. Se indicato dovrebbe essere un SID di tipo TipoSoluzione del database AreaPC.</param>
    ''' <param name="SIDTipoSoluzione2">Rappresenta la descrizione della soluzione che ha condotto alla chiusura della chiamata. Se indicato dovrebbe essere un SID di tipo TipoSoluzione del database AreaPC.</param>
    ''' <param name="SIDTipoSoluzione3">Rappresenta la descrizione della soluzione che ha condotto alla chiusura della chiamata. Se indicato dovrebbe essere un SID di tipo TipoSoluzione del database AreaPC.</param>
    ''' <param name="NoteSoluzione">Rappresenta ulteriori dettagli relativi alla soluzione che ha portato alla chiusura della chiamata. Viene utilizzato un campo di tipo Note del database Gdl; la dimensione dovrebbe variare a seconda del database sottostante</param>
    Public Sub SPChiamataDisapprovaEChiudi(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As Guid, ByVal SIDTipoChiamata As Guid, ByVal AnnoRiferimento As Short, ByVal NumeroChiamata As Integer, ByVal SIDTipoSoluzione1 As Guid, ByVal SIDTipoSoluzione2 As Guid, ByVal SIDTipoSoluzione3 As Guid, ByVal NoteSoluzione As String)
        If VersioneRidottaDataBase_internal Is Nothing Then
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        Dim op As New SP35(ConnectionTimeOut_internal)
        ' Rights checks are applied or skipped by the procedure according to
        ' SwTestaDirittiEsecuzione. EseguiProcessoAScalare_SPChiamataDisapprovaEChiudi passes True
        ' first and False on the second call.
        op.SPChiamataDisapprovaEChiudi350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, SIDTipoSoluzione1, SIDTipoSoluzione2, SIDTipoSoluzione3, NoteSoluzione)
        ImpostaValoriDiErrore(op.ErroreProcedura, op.DescrizioneErrore, op.NumeroErroreProcedura)
    End Sub


    ''' <summary>
    ''' Disaprova e chiude la propria chiamata cui è collegato il Contatto di cui si sta operando la Disapprovazione.
    ''' Se la chiamata risulta già disapprovata, e questo è il caso in cui viene chiusa direttamente dal contatto, viene prima rimossa la disapprovazione.
    ''' In questo caso, se la chiusura è imminente per scadenza dell'apposita data, non viene ricalcolata la data di scadenza.
    ''' </summary>
    ''' <param name="NomeServer">Nome del server</param>
    ''' <param name="NomeDataBase">Nome del database</param>
    ''' <param name="SIDTipoChiamata">Rappresenta la tipologia della chiamata che si vuole aggiornare</param>
    ''' <param name="AnnoRiferimento">Rappresenta l'anno di riferimento della chiamata che si vuole aggiornare</param>
    ''' <param name="NumeroChiamata">Rappresenta il progressivo della chiamata che si vuole aggiornare; non è nullo.</param>
    ''' <param name="SIDTipoSoluzione1">Rappresenta la descrizione della soluzione che ha condotto alla chiusura della chiamata. Se indicato dovrebbe essere un SID di tipo TipoSoluzione del database AreaPC.</param>
    ''' <param name="SIDTipoSoluzione2">Rappresenta la descrizione della soluzione che ha condotto alla chiusura della chiamata. Se indicato dovrebbe essere un SID di tipo TipoSoluzione del database AreaPC.</param>
    ''' <param name="SIDTipoSoluzione3">Rappresenta la descrizione della soluzione che ha condotto alla chiusura della chiamata. Se indicato dovrebbe essere un SID di tipo TipoSoluzione del database AreaPC.</param>
    ''' <param name="NoteSoluzione">Rappresenta ulteriori dettagli relativi alla soluzione che ha portato alla chiusura della chiamata. Viene utilizzato un campo di tipo Note del database Gdl; la dimensione dovrebbe variare a seconda del database sottostante</param>
    Public Sub SPChiamataMiaDisapprovaEChiudi(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As Guid, ByVal SIDTipoChiamata As Guid, ByVal AnnoRiferimento As Short, ByVal NumeroChiamata As Integer, ByVal SIDTipoSoluzione1 As Guid, ByVal SIDTipoSoluzione2 As Guid, ByVal SIDTipoSoluzione3 As Guid, ByVal NoteSoluzione As String)
        If VersioneRidottaDataBase_internal Is Nothing Then
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        Dim op As New SP35(ConnectionTimeOut_internal)
        ' Called by EseguiProcessoAScalare_SPChiamataDisapprovaEChiudi whenever the first attempt
        ' leaves an error number other than 23, always with rights checks off.
        op.SPChiamataMiaDisapprovaEChiudi350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, SIDTipoSoluzione1, SIDTipoSoluzione2, SIDTipoSoluzione3, NoteSoluzione)
        ImpostaValoriDiErrore(op.ErroreProcedura, op.DescrizioneErrore, op.NumeroErroreProcedura)
    End Sub

#End Region
    ''' <summary>
    ''' Asynchronous form of EseguiProcessoAScalare_SPChiamataDisapprovaEChiudi, with the same
    ''' two-step rule: a checked call first, then an unchecked retry on 23 or the Mia variant
    ''' otherwise.
    ''' </summary>
    Public Sub EseguiProcessoAScalare_SPChiamataDisapprovaEChiudi_ASYNC(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SIDOrganizzazione As Guid, ByVal SIDTipoChiamata As Guid, ByVal AnnoRiferimento As Short, ByVal NumeroChiamata As Integer, ByVal SIDTipoSoluzione1 As Guid, ByVal SIDTipoSoluzione2 As Guid, ByVal SIDTipoSoluzione3 As Guid, ByVal NoteSoluzione As String)

        SPChiamataDisapprovaEChiudi_ASYNC(NomeServer, NomeDataBase, True, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, SIDTipoSoluzione1, SIDTipoSoluzione2, SIDTipoSoluzione3, NoteSoluzione)
        ' The test reads the error values the SP35 object exposed at the moment
        ' SPChiamataDisapprovaEChiudi_ASYNC returned.
        If NumeroErroreProcedura = 23 Then

            SPChiamataDisapprovaEChiudi_ASYNC(NomeServer, NomeDataBase, False, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, SIDTipoSoluzione1, SIDTipoSoluzione2, SIDTipoSoluzione3, NoteSoluzione)
        Else
            SPChiamataMiaDisapprovaEChiudi_ASYNC(NomeServer, NomeDataBase, False, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, SIDTipoSoluzione1, SIDTipoSoluzione2, SIDTipoSoluzione3, NoteSoluzione)
        End If
    End Sub

#Disable Warning IDE1006 ' Naming Styles
    ''' <summary>
    ''' Versione asincrona di SPChiamataDisapprovaEChiudi
    ''' </summary>
    Public Sub SPChiamataDisapprovaEChiudi_ASYNC(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As Guid, ByVal SIDTipoChiamata As Guid, ByVal AnnoRiferimento As Short, ByVal NumeroChiamata As Integer, ByVal SIDTipoSoluzione1 As Guid, ByVal SIDTipoSoluzione2 As Guid, ByVal SIDTipoSoluzione3 As Guid, ByVal NoteSoluzione As String)
        If VersioneRidottaDataBase_internal Is Nothing Then
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        Dim op As New SP35(ConnectionTimeOut_internal)
        op.SPChiamataDisapprovaEChiudi350_ASYNC(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, SIDTipoSoluzione1, SIDTipoSoluzione2, SIDTipoSoluzione3, NoteSoluzione)
        ImpostaValoriDiErrore(op.ErroreProcedura, op.DescrizioneErrore, op.NumeroErroreProcedura)
    End Sub

    ''' <summary>
    ''' Versione asincrona 
    ''' </summary>
    Public Sub SPChiamataMiaDisapprovaEChiudi_ASYNC(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As Guid, ByVal SIDTipoChiamata As Guid, ByVal AnnoRiferimento As Short, ByVal NumeroChiamata As Integer, ByVal SIDTipoSoluzione1 As Guid, ByVal SIDTipoSoluzione2 As Guid, ByVal SIDTipoSoluzione3 As Guid, ByVal NoteSoluzione As String)
        If VersioneRidottaDataBase_internal Is Nothing Then
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        Dim op As New SP35(ConnectionTimeOut_internal)
        op.SPChiamataMiaDisapprovaEChiudi350_ASYNC(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, SIDTipoSoluzione1, SIDTipoSoluzione2, SIDTipoSoluzione3, NoteSoluzione)
        ImpostaValoriDiErrore(op.ErroreProcedura, op.DescrizioneErrore, op.NumeroErroreProcedura)
    End Sub

#Region "350"

    ''' <summary>
    ''' Removes an existing disapproval from a call, always through the 3.5.0 procedure set.
    ''' TestoWorkinfo and SwPublic are passed on as in SPChiamataRimuoviApprovazione.
    ''' </summary>
    Public Sub SPChiamataRimuoviDisapprovazione(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As Guid, ByVal SIDTipoChiamata As Guid, ByVal AnnoRiferimento As Short, ByVal NumeroChiamata As Integer, ByVal TestoWorkinfo As String, ByVal SwPublic As Boolean)
        If VersioneRidottaDataBase_internal Is Nothing Then
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        Dim op As New SP35(ConnectionTimeOut_internal)
        op.SPChiamataRimuoviDisapprovazione350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, TestoWorkinfo, SwPublic)
        ImpostaValoriDiErrore(op.ErroreProcedura, op.DescrizioneErrore, op.NumeroErroreProcedura)
    End Sub

    ''' <summary>
    ''' Versione asincrona di SPChiamataRimuoviDisapprovazione
    ''' </summary>
    Public Sub SPChiamataRimuoviDisapprovazione_ASYNC(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As Guid, ByVal SIDTipoChiamata As Guid, ByVal AnnoRiferimento As Short, ByVal NumeroChiamata As Integer, ByVal TestoWorkinfo As String, ByVal SwPublic As Boolean)
        If VersioneRidottaDataBase_internal Is Nothing Then
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        Dim op As New SP35(ConnectionTimeOut_internal)
        op.SPChiamataRimuoviDisapprovazione350_ASYNC(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, TestoWorkinfo, SwPublic)
        ImpostaValoriDiErrore(op.ErroreProcedura, op.DescrizioneErrore, op.NumeroErroreProcedura)
    End Sub

#End Region
#Enable Warning IDE1006 ' Naming Styles

#End Region

#Region "Chiudi"

#Region "350"

#Disable Warning IDE1006 ' Naming Styles
#Disable Warning IDE1006 ' Naming Styles
    ''' <summary>
    ''' Always makes two procedure calls: first with rights checks, then a second one without them.
    ''' The error values left at the end are those of the second call.
    ''' </summary>
    Public Sub EseguiProcessoAScalare_SPChiamataChiudi(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SIDOrganizzazione As Guid, ByVal SIDTipoChiamata As Guid, ByVal AnnoRiferimento As Short, ByVal NumeroChiamata As Integer, ByVal SIDTipoSoluzione1 As Guid, ByVal SIDTipoSoluzione2 As Guid, ByVal SIDTipoSoluzione3 As Guid, ByVal NoteSoluzione As String)

        SPChiamataChiudi(NomeServer, NomeDataBase, True, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, SIDTipoSoluzione1, SIDTipoSoluzione2, SIDTipoSoluzione3, NoteSoluzione)
        ' Same two-step rule as for disapproval. Error 23 retries SPChiamataChiudi without rights
        ' checks; any other value goes to SPChiamataMiaChiudi without them. AnnoRiferimento and
        ' NumeroChiamata are passed ByRef to SPChiamataChiudi, so if the first call changes them,
        ' the second call receives the changed values.
        If NumeroErroreProcedura = 23 Then

            SPChiamataChiudi(NomeServer, NomeDataBase, False, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, SIDTipoSoluzione1, SIDTipoSoluzione2, SIDTipoSoluzione3, NoteSoluzione)
        Else
            SPChiamataMiaChiudi(NomeServer, NomeDataBase, False, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, SIDTipoSoluzione1, SIDTipoSoluzione2, SIDTipoSoluzione3, NoteSoluzione)
        End If
    End Sub

    ''' <summary>
    ''' Chiude la chiamata
    ''' </summary>
    ''' <param name="NomeServer">Nome del server</param>
    ''' <param name="NomeDataBase">Nome del database</param>
    ''' <param name="SIDTipoChiamata">Rappresenta la tipologia della chiamata che si vuole aggiornare</param>
    ''' <param name="AnnoRiferimento">Rappresenta l'anno di riferimento della chiamata che si vuole aggiornare; deve essere valorizzato</param>
    ''' <param name="NumeroChiamata">Rappresenta il progressivo della chiamata che si vuole aggiornare; deve essere valorizzato</param>
    ''' <param name="SIDTipoSoluzione1">Rappresenta la descrizione della soluzione che ha condotto alla chiusura della chiamata. Se indicato dovrebbe essere un SID di tipo TipoSoluzione del database AreaPC.</param>
    ''' <param name="NoteSoluzione">Rappresenta ulteriori dettagli relativi alla soluzione che ha portato alla chiusura della chiamata. Viene utilizzato un campo di tipo Note del database Gdl; la dimensione dovrebbe variare a seconda del database sottostante</param>
    Public Sub SPChiamataChiudi(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As Guid, ByVal SIDTipoChiamata As Guid, ByRef AnnoRiferimento As Short, ByRef NumeroChiamata As Integer, ByVal SIDTipoSoluzione1 As Guid, ByVal SIDTipoSoluzione2 As Guid, ByVal SIDTipoSoluzione3 As Guid, ByVal NoteSoluzione As String)
        If VersioneRidottaDataBase_internal Is Nothing Then
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        ' Cases are tried in order, which gives these ranges. Below 3.0.0 uses the SP25 procedure,
        ' and exactly 3.0.0 uses the 300 procedure. 3.0.1 and 3.0.2 use the 301 procedure. From
        ' 3.0.3 up to below 3.5.0, for example 3.2.0, the 303 procedure is used. 3.5.0 and above
        ' use SP35. Moving the Is < 3.5.0 case above the exact matches would send 3.0.0 to 3.0.2
        ' there.
        Select Case VersioneRidottaDataBase_internal
            Case Is < New Version(3, 0, 0)
                ' Versions before 3.5.0 take neither SwTestaDirittiEsecuzione, SIDTipoChiamata nor
                ' the second and third solution types. On those databases the rights-check flag
                ' has no effect, so the retry in EseguiProcessoAScalare_SPChiamataChiudi sends the
                ' same call again.
                Dim op As New SP25(ConnectionTimeOut_internal)
                op.ChiudiChiamata(NomeServer, NomeDataBase, SIDOrganizzazione, AnnoRiferimento, NumeroChiamata, SIDTipoSoluzione1, NoteSoluzione)
                ImpostaValoriDiErrore(op.ErroreProcedura, op.DescrizioneErrore, op.NumeroErroreProcedura)

            ' Equality works because the reduced version carries no revision; New Version(3, 0, 0)
            ' does not equal a four-part 3.0.0.0.
            Case New Version(3, 0, 0)
                Dim op As New SP30(ConnectionTimeOut_internal)
                op.SPChiamataChiudi300(NomeServer, NomeDataBase, SIDOrganizzazione, AnnoRiferimento, NumeroChiamata, SIDTipoSoluzione1, NoteSoluzione)
                ImpostaValoriDiErrore(op.ErroreProcedura, op.DescrizioneErrore, op.NumeroErroreProcedura)

            Case New Version(3, 0, 1) To New Version(3, 0, 2)
                Dim op As New SP30(ConnectionTimeOut_internal)
                op.SPChiamataChiudi301(NomeServer, NomeDataBase, SIDOrganizzazione, AnnoRiferimento, NumeroChiamata, SIDTipoSoluzione1, NoteSoluzione)
                ImpostaValoriDiErrore(op.ErroreProcedura, op.DescrizioneErrore, op.NumeroErroreProcedura)

            Case Is < New Version(3, 5, 0)
                Dim op As New SP30(ConnectionTimeOut_internal)
                op.SPChiamataChiudi303(NomeServer, NomeDataBase, SIDOrganizzazione, AnnoRiferimento, NumeroChiamata, SIDTipoSoluzione1, NoteSoluzione)
                ImpostaValoriDiErrore(op.ErroreProcedura, op.DescrizioneErrore, op.NumeroErroreProcedura)

            Case Else
                Dim op As New SP35(ConnectionTimeOut_internal)
                ' Only this branch forwards SwTestaDirittiEsecuzione, SIDTipoChiamata and the
                ' second and third solution types.
                op.SPChiamataChiudi350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, SIDTipoSoluzione1, SIDTipoSoluzione2, SIDTipoSoluzione3, NoteSoluzione)
                ImpostaValoriDiErrore(op.ErroreProcedura, op.DescrizioneErrore, op.NumeroErroreProcedura)
        End Select

    End Sub
#End Region

    ''' <summary>
    ''' Chiude una chiamata propria e chiusa al contatto specifico
    ''' </summary>
    ''' <param name="NomeServer">Nome del server</param>
    ''' <param name="NomeDataBase">Nome del database</param>
    ''' <param name="AnnoRiferimento">Rappresenta l'anno di riferimento della chiamata che si vuole aggiornare; deve essere valorizzato</param>
    ''' <param name="NumeroChiamata">Rappresenta il progressivo della chiamata che si vuole aggiornare; deve essere valorizzato</param>
    ''' <param name="SIDRiparazione">Rappresenta la descrizione della soluzione che ha condotto alla chiusura della chiamata. Se indicato dovrebbe essere un SID di tipo TipoSoluzione del database AreaPC.</param>
    ''' <param name="NoteRiparazione">Rappresenta ulteriori dettagli relativi alla soluzione che ha portato alla chiusura della chiamata. Viene utilizzato un campo di tipo Note del database Gdl; la dimensione dovrebbe variare a seconda del database sottostante</param>
    Public Sub SPChiamataChiudiPropria(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SIDOrganizzazione As Guid, ByRef AnnoRiferimento As Short, ByRef NumeroChiamata As Integer, ByVal SIDRiparazione As Guid, ByVal NoteRiparazione As String)
        If VersioneRidottaDataBase_internal Is Nothing Then
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        ' Only versions below 3.5.0 have a branch here. From 3.5.0 on no case matches and no
        ' procedure is called, so the error values are not updated by this method.
        Select Case VersioneRidottaDataBase_internal
            Case Is < New Version(3, 0, 0)
                Dim op As New SP25(ConnectionTimeOut_internal)
                op.ChiudiPropriaChiamata(NomeServer, NomeDataBase, SIDOrganizzazione, AnnoRiferimento, NumeroChiamata, SIDRiparazione, NoteRiparazione)
                ImpostaValoriDiErrore(op.ErroreProcedura, op.DescrizioneErrore, op.NumeroErroreProcedura)

            Case New Version(3, 0, 0)
                Dim op As New SP30(ConnectionTimeOut_internal)
                op.SPChiamataChiudiPropria300(NomeServer, NomeDataBase, SIDOrganizzazione, AnnoRiferimento, NumeroChiamata, SIDRiparazione, NoteRiparazione)
                ImpostaValoriDiErrore(op.ErroreProcedura, op.DescrizioneErrore, op.NumeroErroreProcedura)

            Case New Version(3, 0, 1) To New Version(3, 0, 2)
                Dim op As New SP30(ConnectionTimeOut_internal)
                op.SPChiamataChiudiPropria301(NomeServer, NomeDataBase, SIDOrganizzazione, AnnoRiferimento, NumeroChiamata, SIDRiparazione, NoteRiparazione)
                ImpostaValoriDiErrore(op.ErroreProcedura, op.DescrizioneErrore, op.NumeroErroreProcedura)

            Case Is < New Version(3, 5, 0)
                Dim op As New SP30(ConnectionTimeOut_internal)
                op.SPChiamataChiudiPropria303(NomeServer, NomeDataBase, SIDOrganizzazione, AnnoRiferimento, NumeroChiamata, SIDRiparazione, NoteRiparazione)
                ImpostaValoriDiErrore(op.ErroreProcedura, op.DescrizioneErrore, op.NumeroErroreProcedura)

        End Select

    End Sub

#Region "350"


    ''' <summary>
    ''' Chiude la chiamata propria di cui è il Contatto
    ''' </summary>
    ''' <param name="NomeServer">Nome del server</param>
    ''' <param name="NomeDataBase">Nome del database</param>
    ''' <param name="SIDTipoChiamata">Rappresenta la tipologia della chiamata che si vuole aggiornare</param>
    ''' <param name="AnnoRiferimento">Rappresenta l'anno di riferimento della chiamata che si vuole aggiornare</param>
    ''' <param name="NumeroChiamata">Rappresenta il progressivo della chiamata che si vuole aggiornare; non è nullo.</param>
    ''' <param name="SIDTipoSoluzione1">Rappresenta la descrizione della soluzione che ha condotto alla chiusura della chiamata. Se indicato dovrebbe essere un SID di tipo TipoSoluzione del database AreaPC.</param>
    ''' <param name="SIDTipoSoluzione2">Rappresenta la descrizione della soluzione che ha condotto alla chiusura della chiamata. Se indicato dovrebbe essere un SID di tipo TipoSoluzione del database AreaPC.</param>
    ''' <param name="SIDTipoSoluzione3">Rappresenta la descrizione della soluzione che ha condotto alla chiusura della chiamata. Se indicato dovrebbe essere un SID di tipo TipoSoluzione del database AreaPC.</param>
    ''' <param name="NoteSoluzione">Rappresenta ulteriori dettagli relativi alla soluzione che ha portato alla chiusura della chiamata. Viene utilizzato un campo di tipo Note del database Gdl; la dimensione dovrebbe variare a seconda del database sottostante</param>
    Public Sub SPChiamataMiaChiudi(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As Guid, ByVal SIDTipoChiamata As Guid, ByVal AnnoRiferimento As Short, ByVal NumeroChiamata As Integer, ByVal SIDTipoSoluzione1 As Guid, ByVal SIDTipoSoluzione2 As Guid, ByVal SIDTipoSoluzione3 As Guid, ByVal NoteSoluzione As String)
        If VersioneRidottaDataBase_internal Is Nothing Then
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        Dim op As New SP35(ConnectionTimeOut_internal)
        ' Called by EseguiProcessoAScalare_SPChiamataChiudi whenever the first attempt leaves an
        ' error number other than 23, always with rights checks off.
        op.SPChiamataMiaChiudi350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, SIDTipoSoluzione1, SIDTipoSoluzione2, SIDTipoSoluzione3, NoteSoluzione)
        ImpostaValoriDiErrore(op.ErroreProcedura, op.DescrizioneErrore, op.NumeroErroreProcedura)
    End Sub

#End Region

    ''' <summary>
    ''' Asynchronous form of EseguiProcessoAScalare_SPChiamataChiudi, with the same two-step rule on
    ''' error number 23. The second call always goes to the 3.5.0 set through the _ASYNC methods.
    ''' </summary>
    Public Sub EseguiProcessoAScalare_SPChiamataChiudi_ASYNC(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SIDOrganizzazione As Guid, ByVal SIDTipoChiamata As Guid, ByVal AnnoRiferimento As Short, ByVal NumeroChiamata As Integer, ByVal SIDTipoSoluzione1 As Guid, ByVal SIDTipoSoluzione2 As Guid, ByVal SIDTipoSoluzione3 As Guid, ByVal NoteSoluzione As String)

        SPChiamataChiudi_ASYNC(NomeServer, NomeDataBase, True, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, SIDTipoSoluzione1, SIDTipoSoluzione2, SIDTipoSoluzione3, NoteSoluzione)
        ' The test reads the error values the SP35 object exposed at the moment
        ' SPChiamataChiudi_ASYNC returned.
        If NumeroErroreProcedura = 23 Then

            SPChiamataChiudi_ASYNC(NomeServer, NomeDataBase, False, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, SIDTipoSoluzione1, SIDTipoSoluzione2, SIDTipoSoluzione3, NoteSoluzione)
        Else
            SPChiamataMiaChiudi_ASYNC(NomeServer, NomeDataBase, False, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, SIDTipoSoluzione1, SIDTipoSoluzione2, SIDTipoSoluzione3, NoteSoluzione)
        End If
    End Sub

    ''' <summary>
    ''' Versione asincrona
    ''' </summary>
#Disable Warning IDE1006 ' Naming Styles
    ''' <summary>
    ''' Always goes to the 3.5.0 procedure set, whatever version was read; unlike SPChiamataChiudi
    ''' it has no branch for older schemas. AnnoRiferimento and NumeroChiamata are ByRef, as in the
    ''' synchronous form.
    ''' </summary>
    Public Sub SPChiamataChiudi_ASYNC(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As Guid, ByVal SIDTipoChiamata As Guid, ByRef AnnoRiferimento As Short, ByRef NumeroChiamata As Integer, ByVal SIDTipoSoluzione1 As Guid, ByVal SIDTipoSoluzione2 As Guid, ByVal SIDTipoSoluzione3 As Guid, ByVal NoteSoluzione As String)
        If VersioneRidottaDataBase_internal Is Nothing Then
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        Dim op As New SP35(ConnectionTimeOut_internal)
        op.SPChiamataChiudi350_ASYNC(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, SIDTipoSoluzione1, SIDTipoSoluzione2, SIDTipoSoluzione3, NoteSoluzione)
        ImpostaValoriDiErrore(op.ErroreProcedura, op.DescrizioneErrore, op.NumeroErroreProcedura)
    End Sub


    ''' <summary>
    ''' Versione asincrona 
    ''' </summary>
    Public Sub SPChiamataMiaChiudi_ASYNC(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As Guid, ByVal SIDTipoChiamata As Guid, ByVal AnnoRiferimento As Short, ByVal NumeroChiamata As Integer, ByVal SIDTipoSoluzione1 As Guid, ByVal SIDTipoSoluzione2 As Guid, ByVal SIDTipoSoluzione3 As Guid, ByVal NoteSoluzione As String)
        If VersioneRidottaDataBase_internal Is Nothing Then
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        Dim op As New SP35(ConnectionTimeOut_internal)
        op.SPChiamataMiaChiudi350_ASYNC(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, SIDTipoSoluzione1, SIDTipoSoluzione2, SIDTipoSoluzione3, NoteSoluzione)
        ImpostaValoriDiErrore(op.ErroreProcedura, op.DescrizioneErrore, op.NumeroErroreProcedura)
    End Sub

#Region "350"

    ''' <summary>
    ''' Valuta una chiamata contatto - vedi specifiche LanleRix 3.5.0
    ''' </summary>
    ''' <param name="NomeServer">Nome del server</param>
    ''' <param name="NomeDataBase">Nome del database</param>
    ''' <param name="SIDTipoChiamata">Rappresenta la tipologia della chiamata che si vuole aggiornare</param>
    ''' <param name="AnnoRiferimento">Rappresenta l'anno di riferimento della chiamata che si vuole aggiornare</param>
    ''' <param name="NumeroChiamata">Rappresenta il progressivo della chiamata che si vuole aggiornare; non è nullo.</param>
    ''' <param name="SwIgnoraScadenzaTempo">Rappresenta se la chiamata può essere valutata nonostante situazioni legate alla scadenza temporale della chiamata</param>
    ''' <param name="Valutazione">Rappresenta la valutazione della chiamata</param>
    ''' <param name="NoteValutazione">Rappresenta dettagli ulteriori relativi alla valutazione. Viene utilizzato un campo di tipo Note del database Gdl; la dimensione dovrebbe variare a seconda del database sottostante</param>
    Public Sub SPChiamataValuta(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As Guid, ByVal SIDTipoChiamata As Guid, ByVal AnnoRiferimento As Short, ByVal NumeroChiamata As Integer, ByVal SwIgnoraScadenzaTempo As Boolean, ByVal Valutazione As Byte, ByVal NoteValutazione As String)
        If VersioneRidottaDataBase_internal Is Nothing Then
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        Dim op As New SP35(ConnectionTimeOut_internal)
        ' Valutazione is a Byte, so only 0 to 255 can be passed, and no further range check
        ' happens here. SwIgnoraScadenzaTempo is forwarded only by this method and its
        ' asynchronous form; the two SPEvaluate methods have no such flag.
        op.SPChiamataValuta350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, SwIgnoraScadenzaTempo, Valutazione, NoteValutazione)
        ImpostaValoriDiErrore(op.ErroreProcedura, op.DescrizioneErrore, op.NumeroErroreProcedura)
    End Sub
    ''' <summary>
    ''' Asynchronous form of SPChiamataValuta. SwIgnoraScadenzaTempo and Valutazione are forwarded
    ''' unchanged, and it always uses the 3.5.0 set.
    ''' </summary>
    Public Sub SPChiamataValuta_ASYNC(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As Guid, ByVal SIDTipoChiamata As Guid, ByVal AnnoRiferimento As Short, ByVal NumeroChiamata As Integer, ByVal SwIgnoraScadenzaTempo As Boolean, ByVal Valutazione As Byte, ByVal NoteValutazione As String)
        If VersioneRidottaDataBase_internal Is Nothing Then
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        Dim op As New SP35(ConnectionTimeOut_internal)
        op.SPChiamataValuta350_ASYNC(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, SwIgnoraScadenzaTempo, Valutazione, NoteValutazione)
        ImpostaValoriDiErrore(op.ErroreProcedura, op.DescrizioneErrore, op.NumeroErroreProcedura)
    End Sub

    ''' <summary>
    ''' Valuta una chiamata contatto
    ''' </summary>
    ''' <param name="NomeServer">Nome del server</param>
    ''' <param name="NomeDataBase">Nome del database</param>
    ''' <param name="SIDTipoChiamata">Rappresenta la tipologia della chiamata che si vuole aggiornare</param>
    ''' <param name="AnnoRiferimento">Rappresenta l'anno di riferimento della chiamata che si vuole aggiornare</param>
    ''' <param name="NumeroChiamata">Rappresenta il progressivo della chiamata che si vuole aggiornare; non è nullo.</param>
    ''' <param name="Valutazione">Rappresenta la valutazione della chiamata</param>
    ''' <param name="NoteValutazione">Rappresenta dettagli ulteriori relativi alla valutazione. Viene utilizzato un campo di tipo Note del database Gdl; la dimensione dovrebbe variare a seconda del database sottostante</param>
    Public Sub SPEvaluateATicketCreatedByMe(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As Guid, ByVal SIDTipoChiamata As Guid, ByVal AnnoRiferimento As Short, ByVal NumeroChiamata As Integer, ByVal Valutazione As Byte, ByVal NoteValutazione As String)
        If VersioneRidottaDataBase_internal Is Nothing Then
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        Dim op As New SP35(ConnectionTimeOut_internal)
        ' Same request as SPChiamataValuta but without SwIgnoraScadenzaTempo, for a call created
        ' by the caller; always uses the 3.5.0 set.
        op.SPEvaluateATicketCreatedByMe350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, Valutazione, NoteValutazione)
        ImpostaValoriDiErrore(op.ErroreProcedura, op.DescrizioneErrore, op.NumeroErroreProcedura)
    End Sub

    ''' <summary>
    ''' Valuta una chiamata contatto Collegato
    ''' </summary>
    ''' <param name="NomeServer">Nome del server</param>
    ''' <param name="NomeDataBase">Nome del database</param>
    ''' <param name="SIDTipoChiamata">Rappresenta la tipologia della chiamata che si vuole aggiornare</param>
    ''' <param name="AnnoRiferimento">Rappresenta l'anno di riferimento della chiamata che si vuole aggiornare</param>
    ''' <param name="NumeroChiamata">Rappresenta il progressivo della chiamata che si vuole aggiornare; non è nullo.</param>
    ''' <param name="Valutazione">Rappresenta la valutazione della chiamata</param>
    ''' <param name="NoteValutazione">Rappresenta dettagli ulteriori relativi alla valutazione. Viene utilizzato un campo di tipo Note del database Gdl; la dimensione dovrebbe variare a seconda del database sottostante</param>
    Public Sub SPEvaluateATicketWhereWelteRiaTheContact(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As Guid, ByVal SIDTipoChiamata As Guid, ByVal AnnoRiferimento As Short, ByVal NumeroChiamata As Integer, ByVal Valutazione As Byte, ByVal NoteValutazione As String)
        If VersioneRidottaDataBase_internal Is Nothing Then
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        Dim op As New SP35(ConnectionTimeOut_internal)
        ' Same request as SPEvaluateATicketCreatedByMe, for a call where the caller is the
        ' contact; always uses the 3.5.0 set.
        op.SPEvaluateATicketWhereWelteRiaTheContact350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, Valutazione, NoteValutazione)
        ImpostaValoriDiErrore(op.ErroreProcedura, op.DescrizioneErrore, op.NumeroErroreProcedura)
    End Sub

#End Region
#Enable Warning IDE1006 ' Naming Styles

#End Region

#End Region

End Class
