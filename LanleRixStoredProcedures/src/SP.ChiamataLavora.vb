' Provides the SP class's operations on calls: starting work on a call, recording minutes worked,
' and linking or unlinking a dependent call to a principal one. Each operation method follows one
' sequence: fill the cached full and reduced database versions if they are not set yet, create a
' new SP35 with ConnectionTimeOut_internal, call the matching SP35 method with the same arguments
' in the same order, then pass its ErroreProcedura, DescrizioneErrore and NumeroErroreProcedura to
' ImpostaValoriDiErrore. The EseguiProcessoAScalare_ methods sit on top of these and work in
' steps. They first run the plain variant with SwTestaDirittiEsecuzione True. If
' Me.NumeroErroreProcedura is then 23, they rerun it with False and stop; otherwise they go on to
' the Mia variant. System.Data.SqlTypes is imported for SqlGuid, which the dependent-call methods
' take and which Guid arguments convert to implicitly.
Imports System.Data.SqlTypes

Partial Public Class SP
#Region "Code Testato"

    ''' <summary>
    ''' Starts work on a call in up to two calls, chosen by the error number. SPChiamataLavora_ASYNC
    ''' runs first with SwTestaDirittiEsecuzione True, and Me.NumeroErroreProcedura is read straight
    ''' after it returns. For example, a result of 23 leads to a rerun of SPChiamataLavora_ASYNC
    ''' with the flag False and an early return. Any other number, including the value left by a
    ''' successful run, leads on to SPChiamataMiaLavora_ASYNC, which here receives False. Being a
    ''' Sub, it returns nothing, and the outcome is found in the error values the last inner call
    ''' passed to ImpostaValoriDiErrore.
    ''' </summary>
    Public Sub EseguiProcessoAScalare_SPChiamataLavora_ASYNC(ByVal NomeServer As String, _
                                        ByVal NomeDataBase As String, _
                                        ByVal SIDOrganizzazione As Guid, _
                                        ByVal SIDTipoChiamata As Guid, _
                                        ByVal AnnoRiferimento As Int16, _
                                        ByVal NumeroChiamata As Int32, _
                                        ByVal SwAvviaLavorazione As Boolean, _
                                        ByVal TestoWorkinfo As String, _
                                        ByVal SwPublic As Boolean)

        ' Uso il default 
        SPChiamataLavora_ASYNC(NomeServer, _
                        NomeDataBase, _
                        True, _
                        SIDOrganizzazione, _
                        SIDTipoChiamata, _
                        AnnoRiferimento, _
                        NumeroChiamata, _
                        SwAvviaLavorazione, _
                        TestoWorkinfo, _
                        SwPublic)

        ' Only the exact value 23 selects the rerun. The value is read once, after the first call,
        ' and every other value falls through to the Mia call below instead of stopping the flow.
        If Me.NumeroErroreProcedura = 23 Then
            ' Eseguo la stored come utente Legacy
            SPChiamataLavora_ASYNC(NomeServer, _
                            NomeDataBase, _
                            False, _
                            SIDOrganizzazione, _
                            SIDTipoChiamata, _
                            AnnoRiferimento, _
                            NumeroChiamata, _
                            SwAvviaLavorazione, _
                            TestoWorkinfo, _
                            SwPublic)
            ' Return keeps the Mia call from running after a rerun, so the outcome is that of the
            ' call with False, whatever number it ends with. Even a second 23 does not start a
            ' third attempt.
            Return
        End If

        ' Eseguo la stored come utente Mia
        SPChiamataMiaLavora_ASYNC(NomeServer, _
                                  NomeDataBase, _
                                  False, _
                                  SIDOrganizzazione, _
                                  SIDTipoChiamata, _
                                  AnnoRiferimento, _
                                  NumeroChiamata, _
                                  SwAvviaLavorazione, _
                                  TestoWorkinfo, _
                                  SwPublic)

    End Sub


    ''' <summary>
    ''' Assegna informazioni sulle chiamate a un dipendente
    ''' </summary>
    ''' <param name="NomeServer">Nome del server</param>
    ''' <param name="NomeDataBase">Nome del database</param>
    ''' <param name="SIDOrganizzazione">SID dell'organizzazione proprietaria delle chiamata</param>
    ''' <param name="SIDTipoChiamata">SID del tipo chiamata</param>
    ''' <param name="AnnoRiferimento">Anno di riferimento della chiamata</param>
    ''' <param name="NumeroChiamata">Numero della chiamata</param>
    ''' <param name="SwAvviaLavorazione">Specifica se deve essere fatto lo start della chiamata</param>
    ''' <param name="TestoWorkinfo">Eventuale testo da inserire come WorkInfo</param>
    ''' <param name="SwPublic">Vero se il worklog deve aver lo swpublic come true</param>
    ''' <remarks></remarks>
    Public Sub SPChiamataLavora(ByVal NomeServer As String, _
                                 ByVal NomeDataBase As String, _
                                 ByVal SwTestaDirittiEsecuzione As Boolean, _
                                 ByVal SIDOrganizzazione As Guid, _
                                 ByVal SIDTipoChiamata As Guid, _
                                 ByVal AnnoRiferimento As Int16, _
                                 ByVal NumeroChiamata As Int32, _
                                 ByVal SwAvviaLavorazione As Boolean, _
                                 ByVal TestoWorkinfo As String, _
                                 ByVal SwPublic As Boolean)
        ' Dichiarazioni
        Dim spLavora As SP35

        ' Inizializzazione della versione del database
        If VersioneRidottaDataBase_internal Is Nothing Then
            ' Fills the cached database versions on first use. VersioneRidottaDataBase_internal
            ' acts as the marker, so once it is set every later call skips this block, even with a
            ' different NomeServer or NomeDataBase. The full version is assigned first. If
            ' building the reduced one then throws, the marker stays Nothing and both versions are
            ' read again on the next call.
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        ' Creazione della classe
        spLavora = New SP35(ConnectionTimeOut_internal)

        ' Esecuzione della stored
        spLavora.SPChiamataLavora350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDTipoChiamata, _
                              AnnoRiferimento, NumeroChiamata, SwAvviaLavorazione, _
                              TestoWorkinfo, SwPublic)
        ' The SP35 object is a local made for this call only, so handing its three error members
        ' to ImpostaValoriDiErrore is the one route by which its outcome leaves the method. The
        ' escalation wrappers read Me.NumeroErroreProcedura as soon as methods like this return,
        ' so this has to stay the last step.
        ImpostaValoriDiErrore(spLavora.ErroreProcedura, _
                              spLavora.DescrizioneErrore, _
                              spLavora.NumeroErroreProcedura)
    End Sub


    ''' <summary>
    ''' Assegna informazioni sulle chiamate a un dipendente
    ''' </summary>
    ''' <param name="NomeServer">Nome del server</param>
    ''' <param name="NomeDataBase">Nome del database</param>
    ''' <param name="SIDOrganizzazione">SID dell'organizzazione proprietaria delle chiamata</param>
    ''' <param name="SIDTipoChiamata">SID del tipo chiamata</param>
    ''' <param name="AnnoRiferimento">Anno di riferimento della chiamata</param>
    ''' <param name="NumeroChiamata">Numero della chiamata</param>
    ''' <param name="SwAvviaLavorazione">Specifica se deve essere fatto lo start della chiamata</param>
    ''' <param name="TestoWorkinfo">Eventuale testo da inserire come WorkInfo</param>
    ''' <param name="SwPublic">Vero se il worklog deve aver lo swpublic come true</param>
    ''' <remarks></remarks>
    Public Sub SPChiamataLavora_ASYNC(ByVal NomeServer As String, _
                                 ByVal NomeDataBase As String, _
                                 ByVal SwTestaDirittiEsecuzione As Boolean, _
                                 ByVal SIDOrganizzazione As Guid, _
                                 ByVal SIDTipoChiamata As Guid, _
                                 ByVal AnnoRiferimento As Int16, _
                                 ByVal NumeroChiamata As Int32, _
                                 ByVal SwAvviaLavorazione As Boolean, _
                                 ByVal TestoWorkinfo As String, _
                                 ByVal SwPublic As Boolean)
        ' Dichiarazioni
        Dim spLavora As SP35

        ' Inizializzazione della versione del database
        If VersioneRidottaDataBase_internal Is Nothing Then
            ' Uses the same fields and marker as SPChiamataLavora, so whichever method of the
            ' class fills them first decides the versions for all. When the escalation wrapper
            ' calls this method twice, only the first of those calls can enter this block, and
            ' only if nothing filled the cache earlier.
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        ' Creazione della classe
        spLavora = New SP35(ConnectionTimeOut_internal)

        ' Esecuzione della stored
        spLavora.SPChiamataLavora350_ASYNC(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDTipoChiamata, _
                              AnnoRiferimento, NumeroChiamata, SwAvviaLavorazione, _
                              TestoWorkinfo, SwPublic)
        ' Runs once SPChiamataLavora350_ASYNC has returned to this method.
        ' EseguiProcessoAScalare_SPChiamataLavora_ASYNC compares the number handed on here with 23
        ' to choose between the rerun with SwTestaDirittiEsecuzione False and the Mia call.
        ImpostaValoriDiErrore(spLavora.ErroreProcedura, _
                              spLavora.DescrizioneErrore, _
                              spLavora.NumeroErroreProcedura)
    End Sub


    ''' <summary>
    ''' Assegna informazioni sulle chiamate a un dipendente
    ''' </summary>
    ''' <param name="NomeServer">Nome del server</param>
    ''' <param name="NomeDataBase">Nome del database</param>
    ''' <param name="SIDOrganizzazione">SID dell'organizzazione proprietaria delle chiamata</param>
    ''' <param name="SIDTipoChiamata">SID del tipo chiamata</param>
    ''' <param name="AnnoRiferimento">Anno di riferimento della chiamata</param>
    ''' <param name="NumeroChiamata">Numero della chiamata</param>
    ''' <param name="SwAvviaLavorazione">Specifica se deve essere fatto lo start della chiamata</param>
    ''' <param name="TestoWorkinfo">Eventuale testo da inserire come WorkInfo</param>
    ''' <param name="SwPublic">Vero se il worklog deve aver lo swpublic come true</param>
    ''' <remarks></remarks>
    Public Sub SPChiamataMiaLavora(ByVal NomeServer As String, _
                                 ByVal NomeDataBase As String, _
                                 ByVal SwTestaDirittiEsecuzione As Boolean, _
                                 ByVal SIDOrganizzazione As Guid, _
                                 ByVal SIDTipoChiamata As Guid, _
                                 ByVal AnnoRiferimento As Int16, _
                                 ByVal NumeroChiamata As Int32, _
                                 ByVal SwAvviaLavorazione As Boolean, _
                                 ByVal TestoWorkinfo As String, _
                                ByVal SwPublic As Boolean)
        ' Dichiarazioni
        Dim spMiaLavora As SP35

        ' Inizializzazione della versione del database
        If VersioneRidottaDataBase_internal Is Nothing Then
            ' Same lazy fill as the non-Mia variants. The Mia and non-Mia methods share the two
            ' version fields, so the Mia path does not read the version again once any method has
            ' filled them.
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
            ' The three-argument Version constructor leaves Revision undefined (-1), so the
            ' reduced version compares with other three-part versions only on Major, Minor and
            ' Build.
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        ' Creazione della classe
        spMiaLavora = New SP35(ConnectionTimeOut_internal)

        ' Esecuzione della stored
        spMiaLavora.SPChiamataMiaLavora350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDTipoChiamata, _
                              AnnoRiferimento, NumeroChiamata, SwAvviaLavorazione, _
                              TestoWorkinfo, SwPublic)
        ' The three error members come from the SP35 instance created just above, so they describe
        ' only SPChiamataMiaLavora350 and never an earlier call made through another SP35 object.
        ImpostaValoriDiErrore(spMiaLavora.ErroreProcedura, _
                              spMiaLavora.DescrizioneErrore, _
                              spMiaLavora.NumeroErroreProcedura)
    End Sub

    ''' <summary>
    ''' Assegna informazioni sulle chiamate a un dipendente
    ''' </summary>
    ''' <param name="NomeServer">Nome del server</param>
    ''' <param name="NomeDataBase">Nome del database</param>
    ''' <param name="SIDOrganizzazione">SID dell'organizzazione proprietaria delle chiamata</param>
    ''' <param name="SIDTipoChiamata">SID del tipo chiamata</param>
    ''' <param name="AnnoRiferimento">Anno di riferimento della chiamata</param>
    ''' <param name="NumeroChiamata">Numero della chiamata</param>
    ''' <param name="SwAvviaLavorazione">Specifica se deve essere fatto lo start della chiamata</param>
    ''' <param name="TestoWorkinfo">Eventuale testo da inserire come WorkInfo</param>
    ''' <param name="SwPublic">Vero se il worklog deve aver lo swpublic come true</param>
    ''' <remarks></remarks>
    Public Sub SPChiamataMiaLavora_ASYNC(ByVal NomeServer As String, _
                                 ByVal NomeDataBase As String, _
                                 ByVal SwTestaDirittiEsecuzione As Boolean, _
                                 ByVal SIDOrganizzazione As Guid, _
                                 ByVal SIDTipoChiamata As Guid, _
                                 ByVal AnnoRiferimento As Int16, _
                                 ByVal NumeroChiamata As Int32, _
                                 ByVal SwAvviaLavorazione As Boolean, _
                                 ByVal TestoWorkinfo As String, _
                                ByVal SwPublic As Boolean)
        ' Dichiarazioni
        Dim spMiaLavora As SP35

        ' Inizializzazione della versione del database
        If VersioneRidottaDataBase_internal Is Nothing Then
            ' On the escalation path this method runs only after SPChiamataLavora_ASYNC has
            ' already run once. Since nothing here catches exceptions, a failed fill there would
            ' have left the wrapper, so the cache is set and this block is skipped. Called on its
            ' own before any fill, it does the fill itself.
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        ' Creazione della classe
        spMiaLavora = New SP35(ConnectionTimeOut_internal)

        ' Esecuzione della stored
        spMiaLavora.SPChiamataMiaLavora350_ASYNC(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDTipoChiamata, _
                              AnnoRiferimento, NumeroChiamata, SwAvviaLavorazione, _
                              TestoWorkinfo, SwPublic)
        ' This is the last call of EseguiProcessoAScalare_SPChiamataLavora_ASYNC whenever its
        ' first attempt ends with a number other than 23. The values handed on here are therefore
        ' the ones that wrapper leaves behind.
        ImpostaValoriDiErrore(spMiaLavora.ErroreProcedura, _
                              spMiaLavora.DescrizioneErrore, _
                              spMiaLavora.NumeroErroreProcedura)
    End Sub



    ''' <summary>
    ''' Inserisce i minuti lavorati in una chiamata
    ''' </summary>
    ''' <param name="NomeServer">Nome del server</param>
    ''' <param name="NomeDataBase">Nome del database</param>
    ''' <param name="SwTestaDirittiEsecuzione"></param>
    ''' <param name="SIDOrganizzazione">SID dell'organizzazione proprietaria delle chiamata</param>
    ''' <param name="SIDTipoChiamata">SID del tipo chiamata</param>
    ''' <param name="AnnoRiferimento">Anno di riferimento della chiamata</param>
    ''' <param name="NumeroChiamata">Numero della chiamata</param>
    ''' <param name="DataInizioLavorazione">Data di inizio lavorazione</param>
    ''' <param name="DataFineLavorazione">Data di fine lavorazione</param>
    ''' <param name="TestoWorkinfo">Eventuale testo da inserire come WorkInfo</param>
    ''' <param name="SwPublic">Vero se il worklog deve aver lo swpublic come true</param>
    ''' <remarks></remarks>
    Public Sub SPChiamataInserisciMinutiLavorati(ByVal NomeServer As String, _
                                                    ByVal NomeDataBase As String, _
                                                    ByVal SwTestaDirittiEsecuzione As Boolean, _
                                                    ByVal SIDOrganizzazione As Guid, _
                                                    ByVal SIDTipoChiamata As Guid, _
                                                    ByVal AnnoRiferimento As Int16, _
                                                    ByVal NumeroChiamata As Int32, _
                                                    ByVal DataInizioLavorazione As Date, _
                                                    ByVal DataFineLavorazione As Date, _
                                                    ByVal TestoWorkinfo As String, _
                                                    ByVal SwPublic As Boolean)
        ' Dichiarazioni
        Dim spInserisciMinutiLavorati As SP35

        ' Inizializzazione della versione del database
        If VersioneRidottaDataBase_internal Is Nothing Then
            ' Only the version cache is touched before the procedure runs. DataInizioLavorazione
            ' and DataFineLavorazione are not compared here, so an end before the start reaches
            ' SPChiamataInserisciMinutiLavorati350 unchanged.
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
            ' Same reduction as elsewhere in the class: Major.Minor.Build of the full version,
            ' with Revision left out.
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        ' Creazione della classe
        spInserisciMinutiLavorati = New SP35(ConnectionTimeOut_internal)

        ' Esecuzione della stored
        spInserisciMinutiLavorati.SPChiamataInserisciMinutiLavorati350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDTipoChiamata, _
                                             AnnoRiferimento, NumeroChiamata, DataInizioLavorazione, DataFineLavorazione, _
                                             TestoWorkinfo, SwPublic)
        ' EseguiProcessoAScalare_SPChiamataInserisciMinutiLavorati compares the number handed on
        ' here with 23 straight after its first call, which passes SwTestaDirittiEsecuzione True.
        ImpostaValoriDiErrore(spInserisciMinutiLavorati.ErroreProcedura, _
                              spInserisciMinutiLavorati.DescrizioneErrore, _
                              spInserisciMinutiLavorati.NumeroErroreProcedura)
    End Sub
    ''' <summary>
    ''' Inserisce i minuti lavorati in una chiamata
    ''' </summary>
    ''' <param name="NomeServer">Nome del server</param>
    ''' <param name="NomeDataBase">Nome del database</param>
    ''' <param name="SwTestaDirittiEsecuzione"></param>
    ''' <param name="SIDOrganizzazione">SID dell'organizzazione proprietaria delle chiamata</param>
    ''' <param name="SIDTipoChiamata">SID del tipo chiamata</param>
    ''' <param name="AnnoRiferimento">Anno di riferimento della chiamata</param>
    ''' <param name="NumeroChiamata">Numero della chiamata</param>
    ''' <param name="DataInizioLavorazione">Data di inizio lavorazione</param>
    ''' <param name="DataFineLavorazione">Data di fine lavorazione</param>
    ''' <param name="TestoWorkinfo">Eventuale testo da inserire come WorkInfo</param>
    ''' <param name="SwPublic">Vero se il worklog deve aver lo swpublic come true</param>
    ''' <remarks></remarks>
    Public Sub SPChiamataMiaInserisciMinutiLavorati(ByVal NomeServer As String, _
                                                     ByVal NomeDataBase As String, _
                                                     ByVal SwTestaDirittiEsecuzione As Boolean, _
                                                     ByVal SIDOrganizzazione As Guid, _
                                                     ByVal SIDTipoChiamata As Guid, _
                                                     ByVal AnnoRiferimento As Int16, _
                                                     ByVal NumeroChiamata As Int32, _
                                                     ByVal DataInizioLavorazione As Date, _
                                                     ByVal DataFineLavorazione As Date, _
                                                     ByVal TestoWorkinfo As String, _
                                                     ByVal SwPublic As Boolean)
        ' Dichiarazioni
        Dim spInserisciMinutiLavorati As SP35

        ' Inizializzazione della versione del database
        If VersioneRidottaDataBase_internal Is Nothing Then
            ' Shares the version cache with every other method here. When it is reached through
            ' EseguiProcessoAScalare_SPChiamataInserisciMinutiLavorati, the first attempt has
            ' already filled the cache, so this block is skipped on that path.
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
            ' Builds the three-part reduced version from the full one just read. Revision is
            ' dropped.
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        ' Creazione della classe
        spInserisciMinutiLavorati = New SP35(ConnectionTimeOut_internal)

        ' Esecuzione della stored
        spInserisciMinutiLavorati.SPChiamataMiaInserisciMinutiLavorati350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDTipoChiamata, _
                                              AnnoRiferimento, NumeroChiamata, DataInizioLavorazione, DataFineLavorazione, _
                                              TestoWorkinfo, SwPublic)
        ' Last step of EseguiProcessoAScalare_SPChiamataInserisciMinutiLavorati when its first
        ' attempt does not end with 23. Unlike the start-work wrapper, that wrapper calls this Mia
        ' variant with SwTestaDirittiEsecuzione True.
        ImpostaValoriDiErrore(spInserisciMinutiLavorati.ErroreProcedura, _
                              spInserisciMinutiLavorati.DescrizioneErrore, _
                              spInserisciMinutiLavorati.NumeroErroreProcedura)
    End Sub


    ''' <summary>
    ''' Records minutes worked in up to two calls. SPChiamataInserisciMinutiLavorati runs first with
    ''' SwTestaDirittiEsecuzione True. If Me.NumeroErroreProcedura is then 23, it is rerun with
    ''' False and the method returns. With any other number, success included,
    ''' SPChiamataMiaInserisciMinutiLavorati follows with the flag True. In Visual Basic, DateTime
    ''' and Date are the same type, so both dates pass through untouched. TestoWorkinfo is also
    ''' passed as it is, even when Nothing.
    ''' </summary>
    Public Sub EseguiProcessoAScalare_SPChiamataInserisciMinutiLavorati(ByVal NomeServer As String, _
                                        ByVal NomeDataBase As String, _
                                        ByVal SIDOrganizzazione As Guid, _
                                        ByVal SIDTipoChiamata As Guid, _
                                        ByVal AnnoRiferimento As Int16, _
                                        ByVal NumeroChiamata As Int32, _
                                        ByVal DataInizioLavorazione As DateTime, _
                                        ByVal DataFineLavorazione As DateTime, _
                                        ByVal TestoWorkinfo As String, _
                                        ByVal SwPublic As Boolean)

        ' Uso il default 
        SPChiamataInserisciMinutiLavorati(NomeServer, _
                        NomeDataBase, _
                        True, _
                        SIDOrganizzazione, _
                        SIDTipoChiamata, _
                        AnnoRiferimento, _
                        NumeroChiamata, _
                        DataInizioLavorazione, _
                        DataFineLavorazione, _
                        TestoWorkinfo, _
                        SwPublic)

        ' The number checked is the one left by the first call with True. Only 23 switches to the
        ' rerun, so any other failure number still lets the Mia call run.
        If Me.NumeroErroreProcedura = 23 Then
            ' Eseguo la stored come utente Legacy
            SPChiamataInserisciMinutiLavorati(NomeServer, _
                            NomeDataBase, _
                            False, _
                            SIDOrganizzazione, _
                            SIDTipoChiamata, _
                            AnnoRiferimento, _
                            NumeroChiamata, _
                            DataInizioLavorazione, _
                            DataFineLavorazione, _
                            TestoWorkinfo, _
                            SwPublic)
            ' Ends the escalation after the rerun. The Mia variant is skipped and the rerun's
            ' error state stands, even if it is 23 again.
            Return
        End If

        ' Eseguo la stored come utente Mia
        SPChiamataMiaInserisciMinutiLavorati(NomeServer, _
                                         NomeDataBase, _
                                         True, _
                                         SIDOrganizzazione, _
                                         SIDTipoChiamata, _
                                         AnnoRiferimento, _
                                         NumeroChiamata, _
                                         DataInizioLavorazione, _
                                         DataFineLavorazione, _
                                         TestoWorkinfo, _
                                         SwPublic)

    End Sub


    ''' <summary>
    ''' Asynchronous counterpart of the minutes escalation, with the same order and flags.
    ''' SPChiamataInserisciMinutiLavorati_ASYNC runs with True; on error number 23 it is rerun with
    ''' False and the method returns early. Otherwise SPChiamataMiaInserisciMinutiLavorati_ASYNC
    ''' runs with True. The 23 check reads Me.NumeroErroreProcedura as soon as the first _ASYNC
    ''' method has returned and has passed its SP35 values to ImpostaValoriDiErrore.
    ''' </summary>
    Public Sub EseguiProcessoAScalare_SPChiamataInserisciMinutiLavorati_ASYNC(ByVal NomeServer As String, _
                                        ByVal NomeDataBase As String, _
                                        ByVal SIDOrganizzazione As Guid, _
                                        ByVal SIDTipoChiamata As Guid, _
                                        ByVal AnnoRiferimento As Int16, _
                                        ByVal NumeroChiamata As Int32, _
                                        ByVal DataInizioLavorazione As DateTime, _
                                        ByVal DataFineLavorazione As DateTime, _
                                        ByVal TestoWorkinfo As String, _
                                        ByVal SwPublic As Boolean)

        ' Uso il default 
        SPChiamataInserisciMinutiLavorati_ASYNC(NomeServer, _
                        NomeDataBase, _
                        True, _
                        SIDOrganizzazione, _
                        SIDTipoChiamata, _
                        AnnoRiferimento, _
                        NumeroChiamata, _
                        DataInizioLavorazione, _
                        DataFineLavorazione, _
                        TestoWorkinfo, _
                        SwPublic)

        ' For example, a first call ending with 23 leads to a second call with
        ' SwTestaDirittiEsecuzione False. A first call ending with any other value, success
        ' included, skips this branch.
        If Me.NumeroErroreProcedura = 23 Then
            ' Eseguo la stored come utente Legacy
            SPChiamataInserisciMinutiLavorati_ASYNC(NomeServer, _
                            NomeDataBase, _
                            False, _
                            SIDOrganizzazione, _
                            SIDTipoChiamata, _
                            AnnoRiferimento, _
                            NumeroChiamata, _
                            DataInizioLavorazione, _
                            DataFineLavorazione, _
                            TestoWorkinfo, _
                            SwPublic)
            ' No Mia call follows a rerun, so the rerun's outcome is final, whatever number it
            ' carries.
            Return
        End If

        ' Eseguo la stored come utente Mia
        SPChiamataMiaInserisciMinutiLavorati_ASYNC(NomeServer, _
                                         NomeDataBase, _
                                         True, _
                                         SIDOrganizzazione, _
                                         SIDTipoChiamata, _
                                         AnnoRiferimento, _
                                         NumeroChiamata, _
                                         DataInizioLavorazione, _
                                         DataFineLavorazione, _
                                         TestoWorkinfo, _
                                         SwPublic)

    End Sub


    ''' <summary>
    ''' Inserisce i minuti lavorati in una chiamata
    ''' </summary>
    ''' <param name="NomeServer">Nome del server</param>
    ''' <param name="NomeDataBase">Nome del database</param>
    ''' <param name="SIDOrganizzazione">SID dell'organizzazione proprietaria delle chiamata</param>
    ''' <param name="SIDTipoChiamata">SID del tipo chiamata</param>
    ''' <param name="AnnoRiferimento">Anno di riferimento della chiamata</param>
    ''' <param name="NumeroChiamata">Numero della chiamata</param>
    ''' <param name="DataInizioLavorazione">Data di inizio lavorazione</param>
    ''' <param name="DataFineLavorazione">Data di fine lavorazione</param>
    ''' <param name="TestoWorkinfo">Eventuale testo da inserire come WorkInfo</param>
    ''' <param name="SwPublic">Vero se il worklog deve aver lo swpublic come true</param>
    ''' <remarks></remarks>
    Public Sub SPChiamataInserisciMinutiLavorati_ASYNC(ByVal NomeServer As String, _
                                               ByVal NomeDataBase As String, _
                                               ByVal SwTestaDirittiEsecuzione As Boolean, _
                                               ByVal SIDOrganizzazione As Guid, _
                                               ByVal SIDTipoChiamata As Guid, _
                                               ByVal AnnoRiferimento As Int16, _
                                               ByVal NumeroChiamata As Int32, _
                                               ByVal DataInizioLavorazione As Date, _
                                               ByVal DataFineLavorazione As Date, _
                                               ByVal TestoWorkinfo As String, _
                                               ByVal SwPublic As Boolean)
        ' Dichiarazioni
        Dim spInserisciMinutiLavorati As SP35

        ' Inizializzazione della versione del database
        If VersioneRidottaDataBase_internal Is Nothing Then
            ' The fill is shared with every method in the class. On the escalation path this
            ' method can run twice, and the second run skips this block because the first has
            ' either set the marker or thrown.
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
            ' Three-part reduction: the full version's Revision is dropped and the result's
            ' Revision is -1.
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        ' Creazione della classe
        spInserisciMinutiLavorati = New SP35(ConnectionTimeOut_internal)

        ' Esecuzione della stored
        spInserisciMinutiLavorati.SPChiamataInserisciMinutiLavorati350_ASYNC(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDTipoChiamata, _
                                             AnnoRiferimento, NumeroChiamata, DataInizioLavorazione, DataFineLavorazione, _
                                             TestoWorkinfo, SwPublic)
        ' Its number is the one the asynchronous minutes wrapper tests against 23 before choosing
        ' between the rerun and the Mia call.
        ImpostaValoriDiErrore(spInserisciMinutiLavorati.ErroreProcedura, _
                              spInserisciMinutiLavorati.DescrizioneErrore, _
                              spInserisciMinutiLavorati.NumeroErroreProcedura)
    End Sub


    ''' <summary>
    ''' Inserisce i minuti lavorati in una chiamata
    ''' </summary>
    ''' <param name="NomeServer">Nome del server</param>
    ''' <param name="NomeDataBase">Nome del database</param>
    ''' <param name="SIDOrganizzazione">SID dell'organizzazione proprietaria delle chiamata</param>
    ''' <param name="SIDTipoChiamata">SID del tipo chiamata</param>
    ''' <param name="AnnoRiferimento">Anno di riferimento della chiamata</param>
    ''' <param name="NumeroChiamata">Numero della chiamata</param>
    ''' <param name="DataInizioLavorazione">Data di inizio lavorazione</param>
    ''' <param name="DataFineLavorazione">Data di fine lavorazione</param>
    ''' <param name="TestoWorkinfo">Eventuale testo da inserire come WorkInfo</param>
    ''' <param name="SwPublic">Vero se il worklog deve aver lo swpublic come true</param>
    ''' <remarks></remarks>
    Public Sub SPChiamataMiaInserisciMinutiLavorati_ASYNC(ByVal NomeServer As String, _
                                                     ByVal NomeDataBase As String, _
                                                     ByVal SwTestaDirittiEsecuzione As Boolean, _
                                                     ByVal SIDOrganizzazione As Guid, _
                                                     ByVal SIDTipoChiamata As Guid, _
                                                     ByVal AnnoRiferimento As Int16, _
                                                     ByVal NumeroChiamata As Int32, _
                                                     ByVal DataInizioLavorazione As Date, _
                                                     ByVal DataFineLavorazione As Date, _
                                                     ByVal TestoWorkinfo As String, _
                                                     ByVal SwPublic As Boolean)
        ' Dichiarazioni
        Dim spInserisciMinutiLavorati As SP35

        ' Inizializzazione della versione del database
        If VersioneRidottaDataBase_internal Is Nothing Then
            ' When reached from the asynchronous minutes wrapper, an earlier call has already
            ' filled the cache, so the block is skipped there. Called directly before any other
            ' method has filled the cache, it does the fill itself.
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
            ' Same Major.Minor.Build reduction as the other methods, so all of them leave the
            ' reduced version in the same form.
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        ' Creazione della classe
        spInserisciMinutiLavorati = New SP35(ConnectionTimeOut_internal)

        ' Esecuzione della stored
        spInserisciMinutiLavorati.SPChiamataMiaInserisciMinutiLavorati350_ASYNC(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDTipoChiamata, _
                                              AnnoRiferimento, NumeroChiamata, DataInizioLavorazione, DataFineLavorazione, _
                                              TestoWorkinfo, SwPublic)
        ' Final step of EseguiProcessoAScalare_SPChiamataInserisciMinutiLavorati_ASYNC when the
        ' first attempt did not end with 23, so that wrapper's outcome is whatever is handed on
        ' here.
        ImpostaValoriDiErrore(spInserisciMinutiLavorati.ErroreProcedura, _
                              spInserisciMinutiLavorati.DescrizioneErrore, _
                              spInserisciMinutiLavorati.NumeroErroreProcedura)
    End Sub

#End Region

#Region "Da Testare"

    ''' <summary>
    ''' Aggiunge una chiamata a una chiamata principale
    ''' </summary>
    ''' <param name="Server">Nome del server</param>
    ''' <param name="DataBase">Nome del database</param>
    ''' <param name="SIDOrganizzazione"></param>
    ''' <param name="ChiamataPrincipaleSIDTipoChiamata"></param>
    ''' <param name="ChiamataPrincipaleAnnoRiferimento"></param>
    ''' <param name="ChiamataPrincipaleNumeroChiamata"></param>
    ''' <param name="ChiamataDipendenteSIDTipoChiamata"></param>
    ''' <param name="ChiamataDipendenteAnnoRiferimento"></param>
    ''' <param name="ChiamataDipendenteNumeroChiamata"></param>
    ''' <param name="ChiamataDipendenteSIDSospensione"></param>
    ''' <remarks></remarks>
    Public Sub SPChiamataAggiungiChiamataDipendente(ByVal Server As String, _
                                                ByVal DataBase As String, _
                                                ByVal SwTestaDirittiEsecuzione As Boolean, _
                                                ByVal SIDOrganizzazione As Guid, _
                                                ByVal ChiamataPrincipaleSIDTipoChiamata As SqlGuid, _
                                                ByVal ChiamataPrincipaleAnnoRiferimento As Int16, _
                                                ByVal ChiamataPrincipaleNumeroChiamata As Int32, _
                                                ByVal ChiamataDipendenteSIDTipoChiamata As SqlGuid, _
                                                ByVal ChiamataDipendenteAnnoRiferimento As Int16, _
                                                ByVal ChiamataDipendenteNumeroChiamata As Int32, _
                                                ByVal ChiamataDipendenteSIDSospensione As Guid, _
                                                ByVal TestoWorkinfo As String, _
                                                ByVal SwPublic As Boolean)
        ' Dichiarazioni
        Dim spChiamataAggiungiChiamataDipendente350 As SP35

        ' Inizializzazione della versione del database
        If VersioneRidottaDataBase_internal Is Nothing Then
            ' Takes the parameters Server and DataBase rather than NomeServer and NomeDataBase,
            ' but fills the same shared version cache in the same way.
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(Server, DataBase)
            ' Reduced version from the full one, with Revision dropped.
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        ' Creazione della classe
        spChiamataAggiungiChiamataDipendente350 = New SP35(ConnectionTimeOut_internal)

        ' The principal call goes first as type SID, year and number, then the dependent call in
        ' the same pattern, then ChiamataDipendenteSIDSospensione, TestoWorkinfo and SwPublic.
        ' Both triples have the types SqlGuid, Int16, Int32, so exchanging them would still
        ' compile and would act on the two calls the other way round.
        spChiamataAggiungiChiamataDipendente350.SPChiamataAggiungiChiamataDipendente350(Server, DataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, ChiamataPrincipaleSIDTipoChiamata, _
                                                     ChiamataPrincipaleAnnoRiferimento, ChiamataPrincipaleNumeroChiamata, _
                                                     ChiamataDipendenteSIDTipoChiamata, ChiamataDipendenteAnnoRiferimento, ChiamataDipendenteNumeroChiamata, _
                                                     ChiamataDipendenteSIDSospensione, _
                                                     TestoWorkinfo, SwPublic)
        ' EseguiProcessoAScalare_SPChiamataAggiungiChiamataDipendente tests the number handed on
        ' here against 23 after calling this method with SwTestaDirittiEsecuzione True.
        ImpostaValoriDiErrore(spChiamataAggiungiChiamataDipendente350.ErroreProcedura, _
                              spChiamataAggiungiChiamataDipendente350.DescrizioneErrore, _
                              spChiamataAggiungiChiamataDipendente350.NumeroErroreProcedura)
    End Sub

    ''' <summary>
    ''' Aggiunge una chiamata a una chiamata principale
    ''' </summary>
    ''' <param name="Server">Nome del server</param>
    ''' <param name="DataBase">Nome del database</param>
    ''' <param name="SIDOrganizzazione"></param>
    ''' <param name="ChiamataPrincipaleSIDTipoChiamata"></param>
    ''' <param name="ChiamataPrincipaleAnnoRiferimento"></param>
    ''' <param name="ChiamataPrincipaleNumeroChiamata"></param>
    ''' <param name="ChiamataDipendenteSIDTipoChiamata"></param>
    ''' <param name="ChiamataDipendenteAnnoRiferimento"></param>
    ''' <param name="ChiamataDipendenteNumeroChiamata"></param>
    ''' <param name="ChiamataDipendenteSIDSospensione"></param>
    ''' <remarks></remarks>
    Public Sub SPChiamataAggiungiChiamataMiaDipendente(ByVal Server As String, _
                                                ByVal DataBase As String, _
                                                ByVal SwTestaDirittiEsecuzione As Boolean, _
                                                ByVal SIDOrganizzazione As Guid, _
                                                ByVal ChiamataPrincipaleSIDTipoChiamata As SqlGuid, _
                                                ByVal ChiamataPrincipaleAnnoRiferimento As Int16, _
                                                ByVal ChiamataPrincipaleNumeroChiamata As Int32, _
                                                ByVal ChiamataDipendenteSIDTipoChiamata As SqlGuid, _
                                                ByVal ChiamataDipendenteAnnoRiferimento As Int16, _
                                                ByVal ChiamataDipendenteNumeroChiamata As Int32, _
                                                ByVal ChiamataDipendenteSIDSospensione As Guid, _
                                                ByVal TestoWorkinfo As String, _
                                                ByVal SwPublic As Boolean)
        ' Dichiarazioni
        Dim spChiamataAggiungiChiamataDipendente350 As SP35

        ' Inizializzazione della versione del database
        If VersioneRidottaDataBase_internal Is Nothing Then
            ' Same lazy fill. On the escalation path the first attempt has already set the cache,
            ' so this block is skipped there.
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(Server, DataBase)
            ' Reduced version keeps Major, Minor and Build only.
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        ' Creazione della classe
        spChiamataAggiungiChiamataDipendente350 = New SP35(ConnectionTimeOut_internal)

        ' The same as SPChiamataAggiungiChiamataDipendente except for the SP35 method called,
        ' SPChiamataAggiungiChiamataMiaDipendente350. The local keeps the non-Mia name but holds a
        ' new SP35 of its own, and the argument order is the same.
        spChiamataAggiungiChiamataDipendente350.SPChiamataAggiungiChiamataMiaDipendente350(Server, DataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, ChiamataPrincipaleSIDTipoChiamata, _
                                                     ChiamataPrincipaleAnnoRiferimento, ChiamataPrincipaleNumeroChiamata, _
                                                     ChiamataDipendenteSIDTipoChiamata, ChiamataDipendenteAnnoRiferimento, ChiamataDipendenteNumeroChiamata, _
                                                     ChiamataDipendenteSIDSospensione, _
                                                     TestoWorkinfo, SwPublic)
        ' Last step of EseguiProcessoAScalare_SPChiamataAggiungiChiamataDipendente when the first
        ' attempt does not end with 23. That wrapper calls this method with
        ' SwTestaDirittiEsecuzione False.
        ImpostaValoriDiErrore(spChiamataAggiungiChiamataDipendente350.ErroreProcedura, _
                              spChiamataAggiungiChiamataDipendente350.DescrizioneErrore, _
                              spChiamataAggiungiChiamataDipendente350.NumeroErroreProcedura)
    End Sub

    ''' <summary>
    ''' Links a dependent call to a principal one through the same escalation as the other wrappers.
    ''' SPChiamataAggiungiChiamataDipendente runs first with True; on error number 23 it is rerun
    ''' with False and the method returns. Otherwise SPChiamataAggiungiChiamataMiaDipendente runs
    ''' with False. The Guid type-SID arguments reach SqlGuid parameters through SqlGuid's implicit
    ''' conversion from Guid, so they never arrive as SqlGuid.Null. SIDTipoSospensione is passed as
    ''' ChiamataDipendenteSIDSospensione.
    ''' </summary>
    Public Sub EseguiProcessoAScalare_SPChiamataAggiungiChiamataDipendente(ByVal NomeServer As String, _
                                                    ByVal NomeDataBase As String, _
                                                    ByVal SIDOrganizzazione As Guid, _
                                                    ByVal ChiamataPrincipaleSIDTipoChiamata As Guid, _
                                                    ByVal ChiamataPrincipaleAnnoRiferimento As Int16, _
                                                    ByVal ChiamataPrincipaleNumeroChiamata As Int32, _
                                                    ByVal ChiamataDipendenteSIDTipoChiamata As Guid, _
                                                    ByVal ChiamataDipendenteAnnoRiferimento As Int16, _
                                                    ByVal ChiamataDipendenteNumeroChiamata As Int32, _
                                                    ByVal SIDTipoSospensione As Guid, _
                                                    ByVal TestoWorkinfo As String, _
                                                    ByVal SwPublic As Boolean)
        ' Uso il default 
        SPChiamataAggiungiChiamataDipendente(NomeServer, _
                        NomeDataBase, _
                        True, _
                        SIDOrganizzazione, _
                        ChiamataPrincipaleSIDTipoChiamata, _
                        ChiamataPrincipaleAnnoRiferimento, _
                        ChiamataPrincipaleNumeroChiamata, _
                        ChiamataDipendenteSIDTipoChiamata, _
                        ChiamataDipendenteAnnoRiferimento, _
                        ChiamataDipendenteNumeroChiamata, _
                        SIDTipoSospensione, _
                        TestoWorkinfo, _
                        SwPublic)
        ' Read right after the first call. Only 23 leads to the rerun; any other value goes on to
        ' the Mia call.
        If Me.NumeroErroreProcedura = 23 Then
            ' Eseguo la stored come utente Legacy
            SPChiamataAggiungiChiamataDipendente(NomeServer, _
                            NomeDataBase, _
                            False, _
                            SIDOrganizzazione, _
                            ChiamataPrincipaleSIDTipoChiamata, _
                            ChiamataPrincipaleAnnoRiferimento, _
                            ChiamataPrincipaleNumeroChiamata, _
                            ChiamataDipendenteSIDTipoChiamata, _
                            ChiamataDipendenteAnnoRiferimento, _
                            ChiamataDipendenteNumeroChiamata, _
                            SIDTipoSospensione, _
                            TestoWorkinfo, _
                            SwPublic)
            ' Skips the Mia call, so after a rerun the link attempt ends with that rerun's
            ' outcome.
            Return
        End If
        ' Eseguo la stored come utente Mia
        SPChiamataAggiungiChiamataMiaDipendente(NomeServer, _
                                         NomeDataBase, _
                                         False, _
                                         SIDOrganizzazione, _
                                         ChiamataPrincipaleSIDTipoChiamata, _
                                         ChiamataPrincipaleAnnoRiferimento, _
                                         ChiamataPrincipaleNumeroChiamata, _
                                         ChiamataDipendenteSIDTipoChiamata, _
                                         ChiamataDipendenteAnnoRiferimento, _
                                         ChiamataDipendenteNumeroChiamata, _
                                         SIDTipoSospensione, _
                                         TestoWorkinfo, _
                                         SwPublic)

    End Sub


    ''' <summary>
    ''' Asynchronous version of the dependent-call link, with the same steps and flags.
    ''' SPChiamataAggiungiChiamataDipendente_ASYNC runs with True; on 23 it is rerun with False and
    ''' the method returns. Otherwise SPChiamataAggiungiChiamataMiaDipendente_ASYNC runs with False.
    ''' As in the synchronous wrapper, the Guid parameters become non-null SqlGuid values on the way
    ''' in.
    ''' </summary>
    Public Sub EseguiProcessoAScalare_SPChiamataAggiungiChiamataDipendente_ASYNC(ByVal NomeServer As String, _
                                                    ByVal NomeDataBase As String, _
                                                    ByVal SIDOrganizzazione As Guid, _
                                                    ByVal ChiamataPrincipaleSIDTipoChiamata As Guid, _
                                                    ByVal ChiamataPrincipaleAnnoRiferimento As Int16, _
                                                    ByVal ChiamataPrincipaleNumeroChiamata As Int32, _
                                                    ByVal ChiamataDipendenteSIDTipoChiamata As Guid, _
                                                    ByVal ChiamataDipendenteAnnoRiferimento As Int16, _
                                                    ByVal ChiamataDipendenteNumeroChiamata As Int32, _
                                                    ByVal SIDTipoSospensione As Guid, _
                                                    ByVal TestoWorkinfo As String, _
                                                    ByVal SwPublic As Boolean)
        ' Uso il default 
        SPChiamataAggiungiChiamataDipendente_ASYNC(NomeServer, _
                        NomeDataBase, _
                        True, _
                        SIDOrganizzazione, _
                        ChiamataPrincipaleSIDTipoChiamata, _
                        ChiamataPrincipaleAnnoRiferimento, _
                        ChiamataPrincipaleNumeroChiamata, _
                        ChiamataDipendenteSIDTipoChiamata, _
                        ChiamataDipendenteAnnoRiferimento, _
                        ChiamataDipendenteNumeroChiamata, _
                        SIDTipoSospensione, _
                        TestoWorkinfo, _
                        SwPublic)
        ' For example, a first attempt ending with 23 leads to one rerun with False, while any
        ' other ending value leads to the Mia call.
        If Me.NumeroErroreProcedura = 23 Then
            ' Eseguo la stored come utente Legacy
            SPChiamataAggiungiChiamataDipendente_ASYNC(NomeServer, _
                            NomeDataBase, _
                            False, _
                            SIDOrganizzazione, _
                            ChiamataPrincipaleSIDTipoChiamata, _
                            ChiamataPrincipaleAnnoRiferimento, _
                            ChiamataPrincipaleNumeroChiamata, _
                            ChiamataDipendenteSIDTipoChiamata, _
                            ChiamataDipendenteAnnoRiferimento, _
                            ChiamataDipendenteNumeroChiamata, _
                            SIDTipoSospensione, _
                            TestoWorkinfo, _
                            SwPublic)
            ' Return keeps the Mia call from following a rerun, so at most two inner calls run.
            Return
        End If
        ' Eseguo la stored come utente Mia
        SPChiamataAggiungiChiamataMiaDipendente_ASYNC(NomeServer, _
                                         NomeDataBase, _
                                         False, _
                                         SIDOrganizzazione, _
                                         ChiamataPrincipaleSIDTipoChiamata, _
                                         ChiamataPrincipaleAnnoRiferimento, _
                                         ChiamataPrincipaleNumeroChiamata, _
                                         ChiamataDipendenteSIDTipoChiamata, _
                                         ChiamataDipendenteAnnoRiferimento, _
                                         ChiamataDipendenteNumeroChiamata, _
                                         SIDTipoSospensione, _
                                         TestoWorkinfo, _
                                         SwPublic)

    End Sub


    ''' <summary>
    ''' Aggiunge una chiamata a una chiamata principale
    ''' </summary>
    ''' <param name="Server">Nome del server</param>
    ''' <param name="DataBase">Nome del database</param>
    ''' <param name="SIDOrganizzazione"></param>
    ''' <param name="ChiamataPrincipaleSIDTipoChiamata"></param>
    ''' <param name="ChiamataPrincipaleAnnoRiferimento"></param>
    ''' <param name="ChiamataPrincipaleNumeroChiamata"></param>
    ''' <param name="ChiamataDipendenteSIDTipoChiamata"></param>
    ''' <param name="ChiamataDipendenteAnnoRiferimento"></param>
    ''' <param name="ChiamataDipendenteNumeroChiamata"></param>
    ''' <param name="ChiamataDipendenteSIDSospensione"></param>
    ''' <remarks></remarks>
    Public Sub SPChiamataAggiungiChiamataDipendente_ASYNC(ByVal Server As String, _
                                                ByVal DataBase As String, _
                                                ByVal SwTestaDirittiEsecuzione As Boolean, _
                                                ByVal SIDOrganizzazione As Guid, _
                                                ByVal ChiamataPrincipaleSIDTipoChiamata As SqlGuid, _
                                                ByVal ChiamataPrincipaleAnnoRiferimento As Int16, _
                                                ByVal ChiamataPrincipaleNumeroChiamata As Int32, _
                                                ByVal ChiamataDipendenteSIDTipoChiamata As SqlGuid, _
                                                ByVal ChiamataDipendenteAnnoRiferimento As Int16, _
                                                ByVal ChiamataDipendenteNumeroChiamata As Int32, _
                                                ByVal ChiamataDipendenteSIDSospensione As Guid, _
                                                ByVal TestoWorkinfo As String, _
                                                ByVal SwPublic As Boolean)
        ' Dichiarazioni
        Dim spChiamataAggiungiChiamataDipendente350 As SP35

        ' Inizializzazione della versione del database
        If VersioneRidottaDataBase_internal Is Nothing Then
            ' Fills the shared version cache from Server and DataBase. The block is skipped
            ' whenever any method has already set VersioneRidottaDataBase_internal.
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(Server, DataBase)
            ' Three-part reduced version derived from the full one.
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        ' Creazione della classe
        spChiamataAggiungiChiamataDipendente350 = New SP35(ConnectionTimeOut_internal)

        ' Same argument layout as the synchronous SPChiamataAggiungiChiamataDipendente350 call:
        ' principal triple, dependent triple, suspension SID, text and SwPublic. Only the _ASYNC
        ' method of SP35 differs.
        spChiamataAggiungiChiamataDipendente350.SPChiamataAggiungiChiamataDipendente350_ASYNC(Server, DataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, ChiamataPrincipaleSIDTipoChiamata, _
                                                     ChiamataPrincipaleAnnoRiferimento, ChiamataPrincipaleNumeroChiamata, _
                                                     ChiamataDipendenteSIDTipoChiamata, ChiamataDipendenteAnnoRiferimento, ChiamataDipendenteNumeroChiamata, _
                                                     ChiamataDipendenteSIDSospensione, _
                                                     TestoWorkinfo, SwPublic)
        ' Provides the number that
        ' EseguiProcessoAScalare_SPChiamataAggiungiChiamataDipendente_ASYNC compares with 23 after
        ' its first attempt.
        ImpostaValoriDiErrore(spChiamataAggiungiChiamataDipendente350.ErroreProcedura, _
                              spChiamataAggiungiChiamataDipendente350.DescrizioneErrore, _
                              spChiamataAggiungiChiamataDipendente350.NumeroErroreProcedura)
    End Sub

    ''' <summary>
    ''' Aggiunge una chiamata a una chiamata principale
    ''' </summary>
    ''' <param name="Server">Nome del server</param>
    ''' <param name="DataBase">Nome del database</param>
    ''' <param name="SIDOrganizzazione"></param>
    ''' <param name="ChiamataPrincipaleSIDTipoChiamata"></param>
    ''' <param name="ChiamataPrincipaleAnnoRiferimento"></param>
    ''' <param name="ChiamataPrincipaleNumeroChiamata"></param>
    ''' <param name="ChiamataDipendenteSIDTipoChiamata"></param>
    ''' <param name="ChiamataDipendenteAnnoRiferimento"></param>
    ''' <param name="ChiamataDipendenteNumeroChiamata"></param>
    ''' <param name="ChiamataDipendenteSIDSospensione"></param>
    ''' <remarks></remarks>
    Public Sub SPChiamataAggiungiChiamataMiaDipendente_ASYNC(ByVal Server As String, _
                                                ByVal DataBase As String, _
                                                ByVal SwTestaDirittiEsecuzione As Boolean, _
                                                ByVal SIDOrganizzazione As Guid, _
                                                ByVal ChiamataPrincipaleSIDTipoChiamata As SqlGuid, _
                                                ByVal ChiamataPrincipaleAnnoRiferimento As Int16, _
                                                ByVal ChiamataPrincipaleNumeroChiamata As Int32, _
                                                ByVal ChiamataDipendenteSIDTipoChiamata As SqlGuid, _
                                                ByVal ChiamataDipendenteAnnoRiferimento As Int16, _
                                                ByVal ChiamataDipendenteNumeroChiamata As Int32, _
                                                ByVal ChiamataDipendenteSIDSospensione As Guid, _
                                                ByVal TestoWorkinfo As String, _
                                                ByVal SwPublic As Boolean)
        ' Dichiarazioni
        Dim spChiamataAggiungiChiamataDipendente350 As SP35

        ' Inizializzazione della versione del database
        If VersioneRidottaDataBase_internal Is Nothing Then
            ' Same lazy fill. On the asynchronous escalation path the first attempt has already
            ' set the cache.
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(Server, DataBase)
            ' Revision is dropped from the full version to form the reduced one.
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        ' Creazione della classe
        spChiamataAggiungiChiamataDipendente350 = New SP35(ConnectionTimeOut_internal)

        ' Calls the Mia _ASYNC procedure with the same argument layout as the other three link
        ' methods: principal triple first, then dependent triple and suspension SID.
        spChiamataAggiungiChiamataDipendente350.SPChiamataAggiungiChiamataMiaDipendente350_ASYNC(Server, DataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, ChiamataPrincipaleSIDTipoChiamata, _
                                                     ChiamataPrincipaleAnnoRiferimento, ChiamataPrincipaleNumeroChiamata, _
                                                     ChiamataDipendenteSIDTipoChiamata, ChiamataDipendenteAnnoRiferimento, ChiamataDipendenteNumeroChiamata, _
                                                     ChiamataDipendenteSIDSospensione, _
                                                     TestoWorkinfo, SwPublic)
        ' Final step of the asynchronous link wrapper when its first attempt does not end with 23.
        ' On that path the method is reached with SwTestaDirittiEsecuzione False.
        ImpostaValoriDiErrore(spChiamataAggiungiChiamataDipendente350.ErroreProcedura, _
                              spChiamataAggiungiChiamataDipendente350.DescrizioneErrore, _
                              spChiamataAggiungiChiamataDipendente350.NumeroErroreProcedura)
    End Sub
    ''' <summary>
    ''' Unlinks a dependent call from a principal one with the usual escalation.
    ''' SPChiamataRimuoviChiamataDipendente runs first with True; on error number 23 it is rerun
    ''' with False and the method returns. Otherwise SPChiamataRimuoviChiamataMiaDipendente runs
    ''' with True. Unlike the link wrappers, it takes no suspension SID, and the Guid type SIDs
    ''' reach SqlGuid parameters through the implicit conversion.
    ''' </summary>
    Public Sub EseguiProcessoAScalare_SPChiamataRimuoviChiamataDipendente(ByVal NomeServer As String, _
                                                ByVal NomeDataBase As String, _
                                                ByVal SIDOrganizzazione As Guid, _
                                                ByVal ChiamataPrincipaleSIDTipoChiamata As Guid, _
                                                ByVal ChiamataPrincipaleAnnoRiferimento As Int16, _
                                                ByVal ChiamataPrincipaleNumeroChiamata As Int32, _
                                                ByVal ChiamataDipendenteSIDTipoChiamata As Guid, _
                                                ByVal ChiamataDipendenteAnnoRiferimento As Int16, _
                                                ByVal ChiamataDipendenteNumeroChiamata As Int32, _
                                                ByVal TestoWorkinfo As String, _
                                                ByVal SwPublic As Boolean)
        ' Uso il default 
        SPChiamataRimuoviChiamataDipendente(NomeServer, _
                        NomeDataBase, _
                        True, _
                        SIDOrganizzazione, _
                        ChiamataPrincipaleSIDTipoChiamata, _
                        ChiamataPrincipaleAnnoRiferimento, _
                        ChiamataPrincipaleNumeroChiamata, _
                        ChiamataDipendenteSIDTipoChiamata, _
                        ChiamataDipendenteAnnoRiferimento, _
                        ChiamataDipendenteNumeroChiamata, _
                        TestoWorkinfo, _
                        SwPublic)
        ' Only the exact value 23 from the first call leads to the rerun with False; every other
        ' value goes on to the Mia removal.
        If Me.NumeroErroreProcedura = 23 Then
            ' Eseguo la stored come utente Legacy
            SPChiamataRimuoviChiamataDipendente(NomeServer, _
                            NomeDataBase, _
                            False, _
                            SIDOrganizzazione, _
                            ChiamataPrincipaleSIDTipoChiamata, _
                            ChiamataPrincipaleAnnoRiferimento, _
                            ChiamataPrincipaleNumeroChiamata, _
                            ChiamataDipendenteSIDTipoChiamata, _
                            ChiamataDipendenteAnnoRiferimento, _
                            ChiamataDipendenteNumeroChiamata, _
                            TestoWorkinfo, _
                            SwPublic)
            ' Ends after the rerun, so the Mia removal does not also run.
            Return
        End If
        ' Eseguo la stored come utente Mia
        SPChiamataRimuoviChiamataMiaDipendente(NomeServer, _
                        NomeDataBase, _
                        True, _
                        SIDOrganizzazione, _
                        ChiamataPrincipaleSIDTipoChiamata, _
                        ChiamataPrincipaleAnnoRiferimento, _
                        ChiamataPrincipaleNumeroChiamata, _
                        ChiamataDipendenteSIDTipoChiamata, _
                        ChiamataDipendenteAnnoRiferimento, _
                        ChiamataDipendenteNumeroChiamata, _
                        TestoWorkinfo, _
                        SwPublic)

    End Sub

    ''' <summary>
    ''' Rimuove una chiamata a un dipendente
    ''' </summary>
    ''' <param name="Server"></param>
    ''' <param name="DataBase"></param>
    ''' <param name="SIDOrganizzazione"></param>
    ''' <param name="ChiamataPrincipaleSIDTipoChiamata"></param>
    ''' <param name="ChiamataPrincipaleAnnoRiferimento"></param>
    ''' <param name="ChiamataPrincipaleNumeroChiamata"></param>
    ''' <param name="ChiamataDipendenteSIDTipoChiamata"></param>
    ''' <param name="ChiamataDipendenteAnnoRiferimento"></param>
    ''' <param name="ChiamataDipendenteNumeroChiamata"></param>
    ''' <param name="TestoWorkinfo"></param>
    ''' <param name="SwPublic"></param>
    ''' <remarks></remarks>
    Public Sub SPChiamataRimuoviChiamataDipendente(ByVal Server As String, _
                                ByVal DataBase As String, _
                                ByVal SwTestaDirittiEsecuzione As Boolean, _
                                ByVal SIDOrganizzazione As Guid, _
                                ByVal ChiamataPrincipaleSIDTipoChiamata As SqlGuid, _
                                ByVal ChiamataPrincipaleAnnoRiferimento As Int16, _
                                ByVal ChiamataPrincipaleNumeroChiamata As Int32, _
                                ByVal ChiamataDipendenteSIDTipoChiamata As SqlGuid, _
                                ByVal ChiamataDipendenteAnnoRiferimento As Int16, _
                                ByVal ChiamataDipendenteNumeroChiamata As Int32, _
                                ByVal TestoWorkinfo As String, _
                                ByVal SwPublic As Boolean)
        ' Dichiarazioni
        Dim spChiamataRimuoviChiamataDipendente350 As SP35

        ' Inizializzazione della versione del database
        If VersioneRidottaDataBase_internal Is Nothing Then
            ' Fills the shared version cache, and is skipped once any method in the class has set
            ' it.
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(Server, DataBase)
            ' Keeps Major.Minor.Build of the full version; Revision is dropped.
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        ' Creazione della classe
        spChiamataRimuoviChiamataDipendente350 = New SP35(ConnectionTimeOut_internal)

        ' Passes the principal triple before the dependent one, with no suspension SID, then
        ' TestoWorkinfo and SwPublic. Since both triples share their types, swapped arguments
        ' would still compile.
        spChiamataRimuoviChiamataDipendente350.SPChiamataRimuoviChiamataDipendente350(Server, DataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, ChiamataPrincipaleSIDTipoChiamata, _
                                                                                      ChiamataPrincipaleAnnoRiferimento, ChiamataPrincipaleNumeroChiamata, _
                                                                                      ChiamataDipendenteSIDTipoChiamata, ChiamataDipendenteAnnoRiferimento, ChiamataDipendenteNumeroChiamata, TestoWorkinfo, SwPublic)
        ' EseguiProcessoAScalare_SPChiamataRimuoviChiamataDipendente reads the number handed on
        ' here to decide between the rerun with False and the Mia removal.
        ImpostaValoriDiErrore(spChiamataRimuoviChiamataDipendente350.ErroreProcedura, _
                              spChiamataRimuoviChiamataDipendente350.DescrizioneErrore, _
                              spChiamataRimuoviChiamataDipendente350.NumeroErroreProcedura)
    End Sub

#End Region

#Region "Non Testato"


#End Region

End Class
