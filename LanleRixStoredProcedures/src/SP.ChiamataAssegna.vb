Imports System.Data.SqlTypes

Partial Public Class SP


#Region " Stored Procedures per VB6"

    ''' <summary>
    ''' Stored Procedure per aggiungere un servizio accessorio ad una chiamata.
    ''' 
    ''' Va effettuato il controllo delle righe interessate della INSERT:
    ''' se è stata inserita una sola riga, va effettuata l'istruzione con lo
    ''' skip pari al numero di righe presenti meno uno; se è stata inserita più di una riga, va
    ''' ottenuto il workinfo comprensivo di intestazione se è stata aggiunta almeno una delle
    ''' tre righe previste (esempio: aggiunta del servizio professionale a tariffa standard,
    ''' aggiunta del servizio al cliente, aggiunta del workinfo al workflow per segnalare
    ''' la scalata automatica); il workinfo dovrà avere la stessa data del workinfo
    ''' dell'azione di report utile.
    ''' </summary>
    Public Sub SPChiamataMiaAggiungiServizioAccessorio(ByVal NomeServer As String, _
                                                       ByVal NomeDataBase As String, _
                                                       ByVal SwTestaDirittiEsecuzione As Boolean, _
                                                       ByVal SIDOrganizzazione As Guid, _
                                                       ByVal SIDTipoChiamata As Guid, _
                                                       ByVal AnnoRiferimento As Short, _
                                                       ByVal NumeroChiamata As Integer, _
                                                       ByVal SIDServizioAccessorio As Guid, _
                                                       ByVal TestoWorkinfo As String, _
                                                       ByVal SwPublic As Boolean)

        If VersioneRidottaDataBase_internal Is Nothing Then
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If


        'in questa sessione si mette la gestione dei seguenti cambiamenti non retrocompatibili:
        ' 1 seguenti parametri output solo per lo spazio (i seguenti hanno valori negativi o nulli solo per lo spazio):
        '       X11.AzioneDiReportUtile.Public
        '       X11.Workinfo.Public
        '		AzioneDiReportUtile.Public 
        '		Workinfo.Public 
        '		TempiSLA.SLABruto
        '		TempiSLA.Tempo2 
        '		DiarioSLA.RiservatoOrePreavviso 
        '		DiarioSLA.RiservatoGiorniPreavviso 

        Select Case VersioneRidottaDataBase_internal
            Case Else
                Dim procedura As New SP35(ConnectionTimeOut_internal)
                procedura.SPChiamataMiaAggiungiServizioAccessorio350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, SIDServizioAccessorio, TestoWorkinfo, SwPublic)


                ImpostaValoriDiErrore(procedura.ErroreProcedura, procedura.DescrizioneErrore, procedura.NumeroErroreProcedura)

        End Select

    End Sub

    ''' <summary>
    ''' Effettua uno scalamento da Stored Procedure chiamataAggiungiServizioAccessorio su stored procedure
    ''' mia del workflow con lo stesso nome.
    ''' </summary>
    Public Sub EseguiProcessoAScalare_SPChiamataAggiungiServizioAccessorio_ASYNC(ByVal NomeServer As String, _
                                                                                 ByVal NomeDataBase As String, _
                                                                                 ByVal SIDOrganizzazione As Guid, _
                                                                                 ByVal SIDTipoChiamata As Guid, _
                                                                                 ByVal AnnoRiferimento As Short, _
                                                                                 ByVal NumeroChiamata As Integer, _
                                                                                 ByVal SIDServizioAccessorio As Guid, _
                                                                                 ByVal TestoWorkinfo As String, _
                                                                                 ByVal SwPublic As Boolean)


        SPChiamataAggiungiServizioAccessorio_ASYNC(NomeServer, NomeDataBase, True, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, SIDServizioAccessorio, TestoWorkinfo, SwPublic)


        Select Case NumeroErroreProcedura
            Case 23

                'provo a eseguire la stessa stored procedure in modalità ad intera amministrazione

                SPChiamataAggiungiServizioAccessorio_ASYNC(NomeServer, NomeDataBase, False, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, SIDServizioAccessorio, TestoWorkinfo, SwPublic)

            Case Else
                SPChiamataMiaAggiungiServizioAccessorio_ASYNC(NomeServer, NomeDataBase, False, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, SIDServizioAccessorio, TestoWorkinfo, SwPublic)

        End Select

    End Sub
    ''' <summary>
    ''' Stored Procedure per aggiungere un servizio accessorio ad una chiamata.
    ''' 
    ''' Va effettuato il controllo delle righe interessate della INSERT:
    ''' se è stata inserita una sola riga, va effettuata l'istruzione con lo
    ''' skip pari al numero di righe presenti meno uno; se è stata inserita più di una riga, va
    ''' ottenuto il workinfo comprensivo di intestazione se è stata aggiunta almeno una delle
    ''' tre righe previste (esempio: aggiunta del servizio professionale a tariffa standard,
    ''' aggiunta del servizio al cliente, aggiunta del workinfo al workflow per segnalare
    ''' la scalata automatica); il workinfo dovrà avere la stessa data del workinfo
    ''' dell'azione di report utile.
    ''' </summary>
    Public Sub SPChiamataAggiungiServizioAccessorio_ASYNC(ByVal NomeServer As String, _
                                                          ByVal NomeDataBase As String, _
                                                          ByVal SwTestaDirittiEsecuzione As Boolean, _
                                                          ByVal SIDOrganizzazione As Guid, _
                                                          ByVal SIDTipoChiamata As Guid, _
                                                          ByVal AnnoRiferimento As Short, _
                                                          ByVal NumeroChiamata As Integer, _
                                                          ByVal SIDServizioAccessorio As Guid, _
                                                          ByVal TestoWorkinfo As String, _
                                                          ByVal SwPublic As Boolean)

        If VersioneRidottaDataBase_internal Is Nothing Then
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If


        'in questa sessione si mette la gestione dei seguenti cambiamenti non retrocompatibili:
        ' 1 seguenti parametri output solo per lo spazio (i seguenti hanno valori negativi o nulli solo per lo spazio):
        '       X11.AzioneDiReportUtile.Public
        '       X11.Workinfo.Public
        '		AzioneDiReportUtile.Public 
        '		Workinfo.Public 
        '		TempiSLA.SLABruto
        '		TempiSLA.Tempo2 
        '		DiarioSLA.RiservatoOrePreavviso 
        '		DiarioSLA.RiservatoGiorniPreavviso 

        Select Case VersioneRidottaDataBase_internal
            Case Else
                Dim procedura As New SP35(ConnectionTimeOut_internal)
                procedura.SPChiamataAggiungiServizioAccessorio350_ASYNC(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, SIDServizioAccessorio, TestoWorkinfo, SwPublic)


                ImpostaValoriDiErrore(procedura.ErroreProcedura, procedura.DescrizioneErrore, procedura.NumeroErroreProcedura)

        End Select

    End Sub

    ''' <summary>
    ''' Stored Procedure per aggiungere un servizio accessorio ad una chiamata.
    ''' 
    ''' Va effettuato il controllo delle righe interessate della INSERT:
    ''' se è stata inserita una sola riga, va effettuata l'istruzione con lo
    ''' skip pari al numero di righe presenti meno uno; se è stata inserita più di una riga, va
    ''' ottenuto il workinfo comprensivo di intestazione se è stata aggiunta almeno una delle
    ''' tre righe previste (esempio: aggiunta del servizio professionale a tariffa standard,
    ''' aggiunta del servizio al cliente, aggiunta del workinfo al workflow per segnalare
    ''' la scalata automatica); il workinfo dovrà avere la stessa data del workinfo
    ''' dell'azione di report utile.
    ''' </summary>
    Public Sub SPChiamataMiaAggiungiServizioAccessorio_ASYNC(ByVal NomeServer As String, _
                                                             ByVal NomeDataBase As String, _
                                                             ByVal SwTestaDirittiEsecuzione As Boolean, _
                                                             ByVal SIDOrganizzazione As Guid, _
                                                             ByVal SIDTipoChiamata As Guid, _
                                                             ByVal AnnoRiferimento As Short, _
                                                             ByVal NumeroChiamata As Integer, _
                                                             ByVal SIDServizioAccessorio As Guid, _
                                                             ByVal TestoWorkinfo As String, _
                                                             ByVal SwPublic As Boolean)

        If VersioneRidottaDataBase_internal Is Nothing Then
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If


        'in questa sessione si mette la gestione dei seguenti cambiamenti non retrocompatibili:
        ' 1 seguenti parametri output solo per lo spazio (i seguenti hanno valori negativi o nulli solo per lo spazio):
        '       X11.AzioneDiReportUtile.Public
        '       X11.Workinfo.Public
        '		AzioneDiReportUtile.Public 
        '		Workinfo.Public 
        '		TempiSLA.SLABruto
        '		TempiSLA.Tempo2 
        '		DiarioSLA.RiservatoOrePreavviso 
        '		DiarioSLA.RiservatoGiorniPreavviso 

        Select Case VersioneRidottaDataBase_internal
            Case Else
                Dim procedura As New SP35(ConnectionTimeOut_internal)
                procedura.SPChiamataMiaAggiungiServizioAccessorio350_ASYNC(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, SIDServizioAccessorio, TestoWorkinfo, SwPublic)


                ImpostaValoriDiErrore(procedura.ErroreProcedura, procedura.DescrizioneErrore, procedura.NumeroErroreProcedura)

        End Select

    End Sub

    ''' <summary>
    ''' Stored Procedure per rimuovere un servizio accessorio da un chiamata.
    ''' 
    ''' Va effettuato il controllo delle righe interessate della UPDATE:
    ''' se è stata aggiornata una sola riga, va effettuata l'istruzione con lo
    ''' skip pari al numero di righe presenti meno uno; se è stata aggiornata più di una riga, va
    ''' aggiunto il workinfo comprensivo di intestazione se è stata modificata almeno una delle
    ''' tre righe previste (esempio: eliminazione del servizio professionale a tariffa standard
    ''' ed eliminazione del servizio al cliente, eliminazione del workinfo al workflow
    ''' dalla scalata automatica); il workinfo dovrà avere la stessa data del workinfo
    ''' dell'azione di report utile.
    ''' </summary>
    Public Sub EseguiProcessoAScalare_SPChiamataRimuoviServizioAccessorio(ByVal NomeServer As String, _
                                                                          ByVal NomeDataBase As String, _
                                                                          ByVal SIDOrganizzazione As Guid, _
                                                                          ByVal SIDTipoChiamata As Guid, _
                                                                          ByVal AnnoRiferimento As Short, _
                                                                          ByVal NumeroChiamata As Integer, _
                                                                          ByVal SIDServizioAccessorio As Guid, _
                                                                          ByVal TestoWorkinfo As String, _
                                                                          ByVal SwPublic As Boolean)


        SPChiamataRimuoviServizioAccessorio(NomeServer, NomeDataBase, True, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, SIDServizioAccessorio, TestoWorkinfo, SwPublic)


        Select Case NumeroErroreProcedura
            Case 23

                'provo a eseguire la stessa stored procedure in modalità ad intera amministrazione

                SPChiamataRimuoviServizioAccessorio(NomeServer, NomeDataBase, False, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, SIDServizioAccessorio, TestoWorkinfo, SwPublic)

            Case Else

                SPChiamataMiaRimuoviServizioAccessorio(NomeServer, NomeDataBase, False, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, SIDServizioAccessorio, TestoWorkinfo, SwPublic)

        End Select

    End Sub
    ''' <summary>
    ''' Stored Procedure per rimuovere un servizio accessorio da un chiamata.
    ''' 
    ''' Va effettuato il controllo delle righe interessate della UPDATE:
    ''' se è stata aggiornata una sola riga, va effettuata l'istruzione con lo
    ''' skip pari al numero di righe presenti meno uno; se è stata aggiornata più di una riga, va
    ''' aggiunto il workinfo comprensivo di intestazione se è stata modificata almeno una delle
    ''' tre righe previste (esempio: eliminazione del servizio professionale a tariffa standard
    ''' ed eliminazione del servizio al cliente, eliminazione del workinfo al workflow
    ''' dalla scalata automatica); il workinfo dovrà avere la stessa data del workinfo
    ''' dell'azione di report utile.
    ''' </summary>
    Public Sub SPChiamataRimuoviServizioAccessorio(ByVal NomeServer As String, _
                                                          ByVal NomeDataBase As String, _
                                                          ByVal SwTestaDirittiEsecuzione As Boolean, _
                                                          ByVal SIDOrganizzazione As Guid, _
                                                          ByVal SIDTipoChiamata As Guid, _
                                                          ByVal AnnoRiferimento As Short, _
                                                          ByVal NumeroChiamata As Integer, _
                                                          ByVal SIDServizioAccessorio As Guid, _
                                                          ByVal TestoWorkinfo As String, _
                                                          ByVal SwPublic As Boolean)

        If VersioneRidottaDataBase_internal Is Nothing Then
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If


        'in questa sessione si mette la gestione dei seguenti cambiamenti non retrocompatibili:
        ' 1 seguenti parametri output solo per lo spazio (i seguenti hanno valori negativi o nulli solo per lo spazio):
        '       X11.AzioneDiReportUtile.Public
        '       X11.Workinfo.Public
        '		AzioneDiReportUtile.Public 
        '		Workinfo.Public 
        '		TempiSLA.SLABruto
        '		TempiSLA.Tempo2 
        '		DiarioSLA.RiservatoOrePreavviso 
        '		DiarioSLA.RiservatoGiorniPreavviso 

        Select Case VersioneRidottaDataBase_internal
            Case Else
                Dim procedura As New SP35(ConnectionTimeOut_internal)
                procedura.SPChiamataRimuoviServizioAccessorio350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, SIDServizioAccessorio, TestoWorkinfo, SwPublic)


                ImpostaValoriDiErrore(procedura.ErroreProcedura, procedura.DescrizioneErrore, procedura.NumeroErroreProcedura)

        End Select

    End Sub

    ''' <summary>
    ''' Stored Procedure per rimuovere un servizio accessorio da un chiamata.
    ''' 
    ''' Va effettuato il controllo delle righe interessate della UPDATE:
    ''' se è stata aggiornata una sola riga, va effettuata l'istruzione con lo
    ''' skip pari al numero di righe presenti meno uno; se è stata aggiornata più di una riga, va
    ''' aggiunto il workinfo comprensivo di intestazione se è stata modificata almeno una delle
    ''' tre righe previste (esempio: eliminazione del servizio professionale a tariffa standard
    ''' ed eliminazione del servizio al cliente, eliminazione del workinfo al workflow
    ''' dalla scalata automatica); il workinfo dovrà avere la stessa data del workinfo
    ''' dell'azione di report utile.
    ''' </summary>
    Public Sub SPChiamataMiaRimuoviServizioAccessorio(ByVal NomeServer As String, _
                                                          ByVal NomeDataBase As String, _
                                                          ByVal SwTestaDirittiEsecuzione As Boolean, _
                                                          ByVal SIDOrganizzazione As Guid, _
                                                          ByVal SIDTipoChiamata As Guid, _
                                                          ByVal AnnoRiferimento As Short, _
                                                          ByVal NumeroChiamata As Integer, _
                                                          ByVal SIDServizioAccessorio As Guid, _
                                                          ByVal TestoWorkinfo As String, _
                                                          ByVal SwPublic As Boolean)

        If VersioneRidottaDataBase_internal Is Nothing Then
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If


        'in questa sessione si mette la gestione dei seguenti cambiamenti non retrocompatibili:
        ' 1 seguenti parametri output solo per lo spazio (i seguenti hanno valori negativi o nulli solo per lo spazio):
        '       X11.AzioneDiReportUtile.Public
        '       X11.Workinfo.Public
        '		AzioneDiReportUtile.Public 
        '		Workinfo.Public 
        '		TempiSLA.SLABruto
        '		TempiSLA.Tempo2 
        '		DiarioSLA.RiservatoOrePreavviso 
        '		DiarioSLA.RiservatoGiorniPreavviso 

        Select Case VersioneRidottaDataBase_internal
            Case Else
                Dim procedura As New SP35(ConnectionTimeOut_internal)
                procedura.SPChiamataMiaRimuoviServizioAccessorio350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, SIDServizioAccessorio, TestoWorkinfo, SwPublic)

                ImpostaValoriDiErrore(procedura.ErroreProcedura, procedura.DescrizioneErrore, procedura.NumeroErroreProcedura)

        End Select

    End Sub

    ''' <summary>
    ''' Stored Procedure per rimuovere un servizio accessorio da un chiamata.
    ''' 
    ''' Va effettuato il controllo delle righe interessate della UPDATE:
    ''' se è stata aggiornata una sola riga, va effettuata l'istruzione con lo
    ''' skip pari al numero di righe presenti meno uno; se è stata aggiornata più di una riga, va
    ''' aggiunto il workinfo comprensivo di intestazione se è stata modificata almeno una delle
    ''' tre righe previste (esempio: eliminazione del servizio professionale a tariffa standard
    ''' ed eliminazione del servizio al cliente, eliminazione del workinfo al workflow
    ''' dalla scalata automatica); il workinfo dovrà avere la stessa data del workinfo
    ''' dell'azione di report utile.
    ''' </summary>
    Public Sub EseguiProcessoAScalare_SPChiamataRimuoviServizioAccessorio_ASYNC(ByVal NomeServer As String, _
                                                                                ByVal NomeDataBase As String, _
                                                                                ByVal SIDOrganizzazione As Guid, _
                                                                                ByVal SIDTipoChiamata As Guid, _
                                                                                ByVal AnnoRiferimento As Short, _
                                                                                ByVal NumeroChiamata As Integer, _
                                                                                ByVal SIDServizioAccessorio As Guid, _
                                                                                ByVal TestoWorkinfo As String, _
                                                                                ByVal SwPublic As Boolean)


        SPChiamataRimuoviServizioAccessorio_ASYNC(NomeServer, NomeDataBase, True, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, SIDServizioAccessorio, TestoWorkinfo, SwPublic)


        Select Case NumeroErroreProcedura
            Case 23

                'provo a eseguire la stessa stored procedure in modalità ad intera amministrazione

                SPChiamataRimuoviServizioAccessorio_ASYNC(NomeServer, NomeDataBase, False, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, SIDServizioAccessorio, TestoWorkinfo, SwPublic)

            Case Else

                SPChiamataMiaRimuoviServizioAccessorio_ASYNC(NomeServer, NomeDataBase, False, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, SIDServizioAccessorio, TestoWorkinfo, SwPublic)

        End Select

    End Sub
    ''' <summary>
    ''' Stored Procedure per rimuovere un servizio accessorio da un chiamata.
    ''' 
    ''' Va effettuato il controllo delle righe interessate della UPDATE:
    ''' se è stata aggiornata una sola riga, va effettuata l'istruzione con lo
    ''' skip pari al numero di righe presenti meno uno; se è stata aggiornata più di una riga, va
    ''' aggiunto il workinfo comprensivo di intestazione se è stata modificata almeno una delle
    ''' tre righe previste (esempio: eliminazione del servizio professionale a tariffa standard
    ''' ed eliminazione del servizio al cliente, eliminazione del workinfo al workflow
    ''' dalla scalata automatica); il workinfo dovrà avere la stessa data del workinfo
    ''' dell'azione di report utile.
    ''' </summary>
    Public Sub SPChiamataRimuoviServizioAccessorio_ASYNC(ByVal NomeServer As String, _
                                                         ByVal NomeDataBase As String, _
                                                         ByVal SwTestaDirittiEsecuzione As Boolean, _
                                                         ByVal SIDOrganizzazione As Guid, _
                                                         ByVal SIDTipoChiamata As Guid, _
                                                         ByVal AnnoRiferimento As Short, _
                                                         ByVal NumeroChiamata As Integer, _
                                                         ByVal SIDServizioAccessorio As Guid, _
                                                         ByVal TestoWorkinfo As String, _
                                                         ByVal SwPublic As Boolean)

        If VersioneRidottaDataBase_internal Is Nothing Then
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        'in questa sessione si mette la gestione dei seguenti cambiamenti non retrocompatibili:
        ' 1 seguenti parametri output solo per lo spazio (i seguenti hanno valori negativi o nulli solo per lo spazio):
        '       X11.AzioneDiReportUtile.Public
        '       X11.Workinfo.Public
        '		AzioneDiReportUtile.Public 
        '		Workinfo.Public 
        '		TempiSLA.SLABruto
        '		TempiSLA.Tempo2 
        '		DiarioSLA.RiservatoOrePreavviso 
        '		DiarioSLA.RiservatoGiorniPreavviso 

        Select Case VersioneRidottaDataBase_internal
            Case Else
                Dim procedura As New SP35(ConnectionTimeOut_internal)
                procedura.SPChiamataRimuoviServizioAccessorio350_ASYNC(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, SIDServizioAccessorio, TestoWorkinfo, SwPublic)

                ImpostaValoriDiErrore(procedura.ErroreProcedura, procedura.DescrizioneErrore, procedura.NumeroErroreProcedura)

        End Select

    End Sub

    ''' <summary>
    ''' Stored Procedure per rimuovere un servizio accessorio da un chiamata.
    ''' 
    ''' Va effettuato il controllo delle righe interessate della UPDATE:
    ''' se è stata aggiornata una sola riga, va effettuata l'istruzione con lo
    ''' skip pari al numero di righe presenti meno uno; se è stata aggiornata più di una riga, va
    ''' aggiunto il workinfo comprensivo di intestazione se è stata modificata almeno una delle
    ''' tre righe previste (esempio: eliminazione del servizio professionale a tariffa standard
    ''' ed eliminazione del servizio al cliente, eliminazione del workinfo al workflow
    ''' dalla scalata automatica); il workinfo dovrà avere la stessa data del workinfo
    ''' dell'azione di report utile.
    ''' </summary>
    Public Sub SPChiamataMiaRimuoviServizioAccessorio_ASYNC(ByVal NomeServer As String, _
                                                            ByVal NomeDataBase As String, _
                                                            ByVal SwTestaDirittiEsecuzione As Boolean, _
                                                            ByVal SIDOrganizzazione As Guid, _
                                                            ByVal SIDTipoChiamata As Guid, _
                                                            ByVal AnnoRiferimento As Short, _
                                                            ByVal NumeroChiamata As Integer, _
                                                            ByVal SIDServizioAccessorio As Guid, _
                                                            ByVal TestoWorkinfo As String, _
                                                            ByVal SwPublic As Boolean)

        If VersioneRidottaDataBase_internal Is Nothing Then
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        'in questa sessione si mette la gestione dei seguenti cambiamenti non retrocompatibili:
        ' 1 seguenti parametri output solo per lo spazio (i seguenti hanno valori negativi o nulli solo per lo spazio):
        '       X11.AzioneDiReportUtile.Public
        '       X11.Workinfo.Public
        '		AzioneDiReportUtile.Public 
        '		Workinfo.Public 
        '		TempiSLA.SLABruto
        '		TempiSLA.Tempo2 
        '		DiarioSLA.RiservatoOrePreavviso 
        '		DiarioSLA.RiservatoGiorniPreavviso 

        Select Case VersioneRidottaDataBase_internal
            Case Else
                Dim procedura As New SP35(ConnectionTimeOut_internal)
                procedura.SPChiamataMiaRimuoviServizioAccessorio350_ASYNC(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, SIDServizioAccessorio, TestoWorkinfo, SwPublic)

                ImpostaValoriDiErrore(procedura.ErroreProcedura, procedura.DescrizioneErrore, procedura.NumeroErroreProcedura)

        End Select

    End Sub

    ''' <summary>
    ''' Effettua uno scalamento da Sp chiamataAssegna alla Sp chiamataMiaAssegna, che è la procedura che viene
    ''' eseguita. E' possibile che sulla chiamataAssegna sia presente anche l'assegnamento ad altri
    ''' operatori nel gruppo. In questo caso verrà eseguita la procedura
    ''' "chiamataMiaAssegnaAdAltroOperatoreNelMioGruppo", a cui verrà passato l'SIDOperatoreAssegnato.
    ''' Viene effettuato lo scalamento anche passando "chiamataMiaAssegnaAdAltroOperatoreNelMioGruppo"
    ''' alla base come stored procedures normale.
    ''' </summary>
    Public Sub EseguiProcessoAScalare_SPChiamataAssegna(ByVal NomeServer As String, _
                                                        ByVal NomeDataBase As String, _
                                                        ByVal SwTestaDirittiEsecuzione As Boolean, _
                                                        ByVal SIDOrganizzazione As Guid, _
                                                        ByVal SIDTipoChiamata As Guid, _
                                                        ByVal AnnoRiferimento As Short, _
                                                        ByVal NumeroChiamata As Integer, _
                                                        ByVal SIDTipoGruppoSupporto1 As Guid, _
                                                        ByVal SIDTipoGruppoSupporto2 As Guid, _
                                                        ByVal SIDGruppoSupporto As Guid, _
                                                        ByVal GUIDOperatoreAssegnato As Guid, _
                                                        ByVal SIDOperatoreAssegnato() As Byte, _
                                                        ByVal TestoWorkinfo As String, _
                                                        ByVal SwPublic As Boolean)


        SPChiamataAssegna(NomeServer, NomeDataBase, True, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, SIDGruppoSupporto, GUIDOperatoreAssegnato, SIDOperatoreAssegnato, TestoWorkinfo, SwPublic)


        Select Case NumeroErroreProcedura
            Case 23

                'provo a eseguire la stessa stored procedure in modalità ad intera amministrazione

                SPChiamataAssegna(NomeServer, NomeDataBase, False, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, SIDGruppoSupporto, GUIDOperatoreAssegnato, SIDOperatoreAssegnato, TestoWorkinfo, SwPublic)

            Case Else

                SPChiamataAssegnaNelMioGruppo(NomeServer, NomeDataBase, True, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, SIDOperatoreAssegnato, TestoWorkinfo, SwPublic)

                Select Case NumeroErroreProcedura
                    Case 23

                        'provo a eseguire la stessa stored procedure in modalità ad intera amministrazione

                        SPChiamataAssegnaNelMioGruppo(NomeServer, NomeDataBase, False, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, SIDOperatoreAssegnato, TestoWorkinfo, SwPublic)

                    Case Else

                        SPChiamataMiaAssegnaAdAltroOperatoreNelMioGruppo(NomeServer, NomeDataBase, False, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, SIDOperatoreAssegnato, TestoWorkinfo, SwPublic)

                End Select

        End Select

    End Sub

    ''' <summary>
    ''' Effettua uno scalamento da Sp chiamataAssegna alla Sp chiamataMiaAssegna, che è la procedura che viene
    ''' eseguita. E' possibile che sulla chiamataAssegna sia presente anche l'assegnamento ad altri
    ''' operatori nel gruppo. In questo caso verrà eseguita la procedura
    ''' "chiamataMiaAssegnaAdAltroOperatoreNelMioGruppo", a cui verrà passato l'SIDOperatoreAssegnato.
    ''' Viene effettuato lo scalamento anche passando "chiamataMiaAssegnaAdAltroOperatoreNelMioGruppo"
    ''' alla base come stored procedures normale.
    ''' </summary>
    Public Sub EseguiProcessoAScalare_SPChiamataAssegna_ASYNC(ByVal NomeServer As String, _
                                                              ByVal NomeDataBase As String, _
                                                              ByVal SwTestaDirittiEsecuzione As Boolean, _
                                                              ByVal SIDOrganizzazione As Guid, _
                                                              ByVal SIDTipoChiamata As Guid, _
                                                              ByVal AnnoRiferimento As Short, _
                                                              ByVal NumeroChiamata As Integer, _
                                                              ByVal SIDTipoGruppoSupporto1 As Guid, _
                                                              ByVal SIDTipoGruppoSupporto2 As Guid, _
                                                              ByVal SIDGruppoSupporto As Guid, _
                                                              ByVal GUIDOperatoreAssegnato As Guid, _
                                                              ByVal SIDOperatoreAssegnato() As Byte, _
                                                              ByVal TestoWorkinfo As String, _
                                                              ByVal SwPublic As Boolean)


        SPChiamataAssegna_ASYNC(NomeServer, NomeDataBase, True, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, SIDGruppoSupporto, GUIDOperatoreAssegnato, SIDOperatoreAssegnato, TestoWorkinfo, SwPublic)


        Select Case NumeroErroreProcedura
            Case 23

                'provo a eseguire la stessa stored procedure in modalità ad intera amministrazione

                SPChiamataAssegna_ASYNC(NomeServer, NomeDataBase, False, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, SIDGruppoSupporto, GUIDOperatoreAssegnato, SIDOperatoreAssegnato, TestoWorkinfo, SwPublic)

            Case Else

                SPChiamataAssegnaNelMioGruppo_ASYNC(NomeServer, NomeDataBase, True, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, SIDOperatoreAssegnato, TestoWorkinfo, SwPublic)

                Select Case NumeroErroreProcedura
                    Case 23

                        'provo a eseguire la stessa stored procedure in modalità ad intera amministrazione

                        SPChiamataAssegnaNelMioGruppo_ASYNC(NomeServer, NomeDataBase, False, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, SIDOperatoreAssegnato, TestoWorkinfo, SwPublic)

                    Case Else

                        SPChiamataMiaAssegnaAdAltroOperatoreNelMioGruppo_ASYNC(NomeServer, NomeDataBase, False, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, SIDOperatoreAssegnato, TestoWorkinfo, SwPublic)

                End Select

        End Select

    End Sub


    ''' <summary>
    ''' Stored Procedure per assegnare una chiamata.
    ''' 
    ''' La procedura inserisce nella tabella Assegnazione anche i gruppi operativi padre del
    ''' gruppo destinatario di assegnazione, con chiave SIDTipoGruppoSupporto1 e SIDTipoGruppoSupporto2.
    ''' </summary>
    Public Sub SPChiamataAssegna(ByVal NomeServer As String, _
                                 ByVal NomeDataBase As String, _
                                 ByVal SwTestaDirittiEsecuzione As Boolean, _
                                 ByVal SIDOrganizzazione As Guid, _
                                 ByVal SIDTipoChiamata As Guid, _
                                 ByVal AnnoRiferimento As Short, _
                                 ByVal NumeroChiamata As Integer, _
                                 ByVal SIDTipoGruppoSupporto1 As Guid, _
                                 ByVal SIDTipoGruppoSupporto2 As Guid, _
                                 ByVal SIDGruppoSupporto As Guid, _
                                 ByVal GUIDOperatoreAssegnato As Guid, _
                                 ByVal SIDOperatoreAssegnato() As Byte, _
                                 ByVal TestoWorkinfo As String, _
                                 ByVal SwPublic As Boolean)

        If VersioneRidottaDataBase_internal Is Nothing Then
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        Select Case VersioneRidottaDataBase_internal
            Case Is < New Version("3.0.0")
                Dim procedura As New SP25(ConnectionTimeOut_internal)
                procedura.AssegnaChiamata(NomeServer, NomeDataBase, SIDOrganizzazione, AnnoRiferimento, NumeroChiamata, SIDGruppoSupporto, GUIDOperatoreAssegnato)

                ImpostaValoriDiErrore(procedura.ErroreProcedura, procedura.DescrizioneErrore, procedura.NumeroErroreProcedura)

            Case New Version("3.0.0") To New Version("3.0.1")

                'In questa versione il parametro è stato eliminato
                Dim procedura As New SP30(ConnectionTimeOut_internal)
                procedura.SPChiamataAssegna300(NomeServer, NomeDataBase, SIDOrganizzazione, AnnoRiferimento, NumeroChiamata, SIDGruppoSupporto, GUIDOperatoreAssegnato)

                ImpostaValoriDiErrore(procedura.ErroreProcedura, procedura.DescrizioneErrore, procedura.NumeroErroreProcedura)

            Case New Version("3.0.2")
                'la txtAccountOperatore diventa GUIDOperatoreAssegnato
                Dim procedura As New SP30(ConnectionTimeOut_internal)
                procedura.SPChiamataAssegna302(NomeServer, NomeDataBase, SIDOrganizzazione, AnnoRiferimento, NumeroChiamata, SIDGruppoSupporto, GUIDOperatoreAssegnato)

                ImpostaValoriDiErrore(procedura.ErroreProcedura, procedura.DescrizioneErrore, procedura.NumeroErroreProcedura)

            Case Is < New Version("3.5.0")
                ' in questa procedure non vengono più considerate le disponibilità 
                ' degli operatori al momento dell'assegnazione 

                Dim procedura As New SP30(ConnectionTimeOut_internal)
                procedura.SPChiamataAssegna303(NomeServer, NomeDataBase, SIDOrganizzazione, AnnoRiferimento, NumeroChiamata, SIDGruppoSupporto, GUIDOperatoreAssegnato)

                ImpostaValoriDiErrore(procedura.ErroreProcedura, procedura.DescrizioneErrore, procedura.NumeroErroreProcedura)

            Case Else

                ' introduzione del parametro SIDTipoChiamata in input
                ' spostamento dei gruppi padre di un passo
                ' introduzione del parametro SwPublic 

                Dim procedura As New SP35(ConnectionTimeOut_internal)
                procedura.SPChiamataAssegna350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, SIDGruppoSupporto, SIDOperatoreAssegnato, TestoWorkinfo, SwPublic)

                ImpostaValoriDiErrore(procedura.ErroreProcedura, procedura.DescrizioneErrore, procedura.NumeroErroreProcedura)


        End Select


    End Sub

    ''' <summary>
    ''' Stored Procedure per assegnare una chiamata.
    ''' 
    ''' La procedura inserisce nella tabella Assegnazione anche i gruppi operativi padre del
    ''' gruppo destinatario di assegnazione, con chiave SIDTipoGruppoSupporto1 e SIDTipoGruppoSupporto2.
    ''' </summary>
    Public Sub SPChiamataAssegna_ASYNC(ByVal NomeServer As String, _
                                       ByVal NomeDataBase As String, _
                                       ByVal SwTestaDirittiEsecuzione As Boolean, _
                                       ByVal SIDOrganizzazione As Guid, _
                                       ByVal SIDTipoChiamata As Guid, _
                                       ByVal AnnoRiferimento As Short, _
                                       ByVal NumeroChiamata As Integer, _
                                       ByVal SIDTipoGruppoSupporto1 As Guid, _
                                       ByVal SIDTipoGruppoSupporto2 As Guid, _
                                       ByVal SIDGruppoSupporto As Guid, _
                                       ByVal GUIDOperatoreAssegnato As Guid, _
                                       ByVal SIDOperatoreAssegnato() As Byte, _
                                       ByVal TestoWorkinfo As String, _
                                       ByVal SwPublic As Boolean)

        If VersioneRidottaDataBase_internal Is Nothing Then
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If


        Select Case VersioneRidottaDataBase_internal
            Case Else
                ' introduzione del parametro SIDTipoChiamata in input
                ' spostamento dei gruppi padre di un passo
                ' introduzione del parametro SwPublic 

                Dim procedura As New SP35(ConnectionTimeOut_internal)
                procedura.SPChiamataAssegna350_ASYNC(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, SIDGruppoSupporto, SIDOperatoreAssegnato, TestoWorkinfo, SwPublic)

                ImpostaValoriDiErrore(procedura.ErroreProcedura, procedura.DescrizioneErrore, procedura.NumeroErroreProcedura)

        End Select


    End Sub
    ''' <summary>
    ''' Stored Procedure per assegnare una chiamata ad un operatore del proprio gruppo.
    ''' </summary>
    Public Sub SPChiamataAssegnaNelMioGruppo(ByVal NomeServer As String, _
                                             ByVal NomeDataBase As String, _
                                             ByVal SwTestaDirittiEsecuzione As Boolean, _
                                             ByVal SIDOrganizzazione As Guid, _
                                             ByVal SIDTipoChiamata As Guid, _
                                             ByVal AnnoRiferimento As Short, _
                                             ByVal NumeroChiamata As Integer, _
                                             ByVal SIDOperatoreAssegnato() As Byte, _
                                             ByVal TestoWorkinfo As String, _
                                             ByVal SwPublic As Boolean)

        If VersioneRidottaDataBase_internal Is Nothing Then
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        'in questa sessione si mette la gestione dei seguenti cambiamenti non retrocompatibili:
        ' 1 seguenti parametri output solo per lo spazio (i seguenti hanno valori negativi o nulli solo per lo spazio):
        '       X11.AzioneDiReportUtile.Public
        '       X11.Workinfo.Public
        '		AzioneDiReportUtile.Public 
        '		Workinfo.Public 
        '		TempiSLA.SLABruto
        '		TempiSLA.Tempo2 
        '		DiarioSLA.RiservatoOrePreavviso 
        '		DiarioSLA.RiservatoGiorniPreavviso 

        Select Case VersioneRidottaDataBase_internal
            Case Else
                Dim procedura As New SP35(ConnectionTimeOut_internal)
                procedura.SPChiamataAssegnaNelMioGruppo350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, SIDOperatoreAssegnato, TestoWorkinfo, SwPublic)


                ImpostaValoriDiErrore(procedura.ErroreProcedura, procedura.DescrizioneErrore, procedura.NumeroErroreProcedura)

        End Select

    End Sub

    ''' <summary>
    ''' Stored Procedure per assegnare una chiamata ad un operatore del proprio gruppo.
    ''' </summary>
    Public Sub SPChiamataAssegnaNelMioGruppo_ASYNC(ByVal NomeServer As String, _
                                                   ByVal NomeDataBase As String, _
                                                   ByVal SwTestaDirittiEsecuzione As Boolean, _
                                                   ByVal SIDOrganizzazione As Guid, _
                                                   ByVal SIDTipoChiamata As Guid, _
                                                   ByVal AnnoRiferimento As Short, _
                                                   ByVal NumeroChiamata As Integer, _
                                                   ByVal SIDOperatoreAssegnato() As Byte, _
                                                   ByVal TestoWorkinfo As String, _
                                                   ByVal SwPublic As Boolean)

        If VersioneRidottaDataBase_internal Is Nothing Then
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        'in questa sessione si mette la gestione dei seguenti cambiamenti non retrocompatibili:
        ' 1 seguenti parametri output solo per lo spazio (i seguenti hanno valori negativi o nulli solo per lo spazio):
        '       X11.AzioneDiReportUtile.Public
        '       X11.Workinfo.Public
        '		AzioneDiReportUtile.Public 
        '		Workinfo.Public 
        '		TempiSLA.SLABruto
        '		TempiSLA.Tempo2 
        '		DiarioSLA.RiservatoOrePreavviso 
        '		DiarioSLA.RiservatoGiorniPreavviso 

        Select Case VersioneRidottaDataBase_internal
            Case Else
                Dim procedura As New SP35(ConnectionTimeOut_internal)
                procedura.SPChiamataAssegnaNelMioGruppo350_ASYNC(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, SIDOperatoreAssegnato, TestoWorkinfo, SwPublic)

                ImpostaValoriDiErrore(procedura.ErroreProcedura, procedura.DescrizioneErrore, procedura.NumeroErroreProcedura)

        End Select

    End Sub
    ''' <summary>
    ''' Stored Procedure per assegnare una chiamata a sé stessi.
    ''' </summary>
    Public Sub SPChiamataAssegnaAMe(ByVal NomeServer As String, _
                                    ByVal NomeDataBase As String, _
                                    ByVal SwTestaDirittiEsecuzione As Boolean, _
                                    ByVal SIDOrganizzazione As Guid, _
                                    ByVal SIDTipoChiamata As Guid, _
                                    ByVal AnnoRiferimento As Short, _
                                    ByVal NumeroChiamata As Integer, _
                                    ByVal TestoWorkinfo As String, _
                                    ByVal SwPublic As Boolean)

        If VersioneRidottaDataBase_internal Is Nothing Then
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        'in questa sessione si mette la gestione dei seguenti cambiamenti non retrocompatibili:
        ' 1 seguenti parametri output solo per lo spazio (i seguenti hanno valori negativi o nulli solo per lo spazio):
        '       X11.AzioneDiReportUtile.Public
        '       X11.Workinfo.Public
        '		AzioneDiReportUtile.Public 
        '		Workinfo.Public 
        '		TempiSLA.SLABruto
        '		TempiSLA.Tempo2 
        '		DiarioSLA.RiservatoOrePreavviso 
        '		DiarioSLA.RiservatoGiorniPreavviso 

        Select Case VersioneRidottaDataBase_internal
            Case Else
                Dim procedura As New SP35(ConnectionTimeOut_internal)
                procedura.SPChiamataAssegnaAMe350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, TestoWorkinfo, SwPublic)

                ImpostaValoriDiErrore(procedura.ErroreProcedura, procedura.DescrizioneErrore, procedura.NumeroErroreProcedura)

        End Select

    End Sub
    ''' <summary>
    ''' Stored Procedure per assegnare una chiamata a sé stessi.
    ''' </summary>
    Public Sub SPChiamataAssegnaAMe_ASYNC(ByVal NomeServer As String, _
                                          ByVal NomeDataBase As String, _
                                          ByVal SwTestaDirittiEsecuzione As Boolean, _
                                          ByVal SIDOrganizzazione As Guid, _
                                          ByVal SIDTipoChiamata As Guid, _
                                          ByVal AnnoRiferimento As Short, _
                                          ByVal NumeroChiamata As Integer, _
                                          ByVal TestoWorkinfo As String, _
                                          ByVal SwPublic As Boolean)

        If VersioneRidottaDataBase_internal Is Nothing Then
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        'in questa sessione si mette la gestione dei seguenti cambiamenti non retrocompatibili:
        ' 1 seguenti parametri output solo per lo spazio (i seguenti hanno valori negativi o nulli solo per lo spazio):
        '       X11.AzioneDiReportUtile.Public
        '       X11.Workinfo.Public
        '		AzioneDiReportUtile.Public 
        '		Workinfo.Public 
        '		TempiSLA.SLABruto
        '		TempiSLA.Tempo2 
        '		DiarioSLA.RiservatoOrePreavviso 
        '		DiarioSLA.RiservatoGiorniPreavviso 

        Select Case VersioneRidottaDataBase_internal
            Case Else
                Dim procedura As New SP35(ConnectionTimeOut_internal)
                procedura.SPChiamataAssegnaAMe350_ASYNC(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, TestoWorkinfo, SwPublic)

                ImpostaValoriDiErrore(procedura.ErroreProcedura, procedura.DescrizioneErrore, procedura.NumeroErroreProcedura)

        End Select

    End Sub

    ''' <summary>
    ''' Stored Procedure per assegnare una propria chiamata ad un altro operatore del proprio gruppo.
    ''' </summary>
    Public Sub SPChiamataMiaAssegnaAdAltroOperatoreNelMioGruppo(ByVal NomeServer As String, _
                                                                ByVal NomeDataBase As String, _
                                                                ByVal SwTestaDirittiEsecuzione As Boolean, _
                                                                ByVal SIDOrganizzazione As Guid, _
                                                                ByVal SIDTipoChiamata As Guid, _
                                                                ByVal AnnoRiferimento As Short, _
                                                                ByVal NumeroChiamata As Integer, _
                                                                ByVal SIDOperatoreAssegnato() As Byte, _
                                                                ByVal TestoWorkinfo As String, _
                                                                ByVal SwPublic As Boolean)

        If VersioneRidottaDataBase_internal Is Nothing Then
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        'in questa sessione si mette la gestione dei seguenti cambiamenti non retrocompatibili:
        ' 1 seguenti parametri output solo per lo spazio (i seguenti hanno valori negativi o nulli solo per lo spazio):
        '       X11.AzioneDiReportUtile.Public
        '       X11.Workinfo.Public
        '		AzioneDiReportUtile.Public 
        '		Workinfo.Public 
        '		TempiSLA.SLABruto
        '		TempiSLA.Tempo2 
        '		DiarioSLA.RiservatoOrePreavviso 
        '		DiarioSLA.RiservatoGiorniPreavviso 

        Select Case VersioneRidottaDataBase_internal
            Case Else
                Dim procedura As New SP35(ConnectionTimeOut_internal)
                procedura.SPChiamataMiaAssegnaAdAltroOperatoreNelMioGruppo350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, SIDOperatoreAssegnato, TestoWorkinfo, SwPublic)

                ImpostaValoriDiErrore(procedura.ErroreProcedura, procedura.DescrizioneErrore, procedura.NumeroErroreProcedura)

        End Select

    End Sub

    ''' <summary>
    ''' Stored Procedure per assegnare una propria chiamata ad un altro operatore del proprio gruppo.
    ''' </summary>
    Public Sub SPChiamataMiaAssegnaAdAltroOperatoreNelMioGruppo_ASYNC(ByVal NomeServer As String, _
                                                                      ByVal NomeDataBase As String, _
                                                                      ByVal SwTestaDirittiEsecuzione As Boolean, _
                                                                      ByVal SIDOrganizzazione As Guid, _
                                                                      ByVal SIDTipoChiamata As Guid, _
                                                                      ByVal AnnoRiferimento As Short, _
                                                                      ByVal NumeroChiamata As Integer, _
                                                                      ByVal SIDOperatoreAssegnato() As Byte, _
                                                                      ByVal TestoWorkinfo As String, _
                                                                      ByVal SwPublic As Boolean)

        If VersioneRidottaDataBase_internal Is Nothing Then
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        'in questa sessione si mette la gestione dei seguenti cambiamenti non retrocompatibili:
        ' 1 seguenti parametri output solo per lo spazio (i seguenti hanno valori negativi o nulli solo per lo spazio):
        '       X11.AzioneDiReportUtile.Public
        '       X11.Workinfo.Public
        '		AzioneDiReportUtile.Public 
        '		Workinfo.Public 
        '		TempiSLA.SLABruto
        '		TempiSLA.Tempo2 
        '		DiarioSLA.RiservatoOrePreavviso 
        '		DiarioSLA.RiservatoGiorniPreavviso 

        Select Case VersioneRidottaDataBase_internal
            Case Else
                Dim procedura As New SP35(ConnectionTimeOut_internal)
                procedura.SPChiamataMiaAssegnaAdAltroOperatoreNelMioGruppo350_ASYNC(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, SIDOperatoreAssegnato, TestoWorkinfo, SwPublic)

                ImpostaValoriDiErrore(procedura.ErroreProcedura, procedura.DescrizioneErrore, procedura.NumeroErroreProcedura)

        End Select

    End Sub

    ''' <summary>
    ''' Effettua uno scalamento da Stored Procedure "chiamataLavora" a Stored Procedure "miaChiamataLavora".
    ''' </summary>
    Public Sub EseguiProcessoAScalare_SPChiamataLavora(ByVal NomeServer As String, _
                                                       ByVal NomeDataBase As String, _
                                                       ByVal SIDOrganizzazione As Guid, _
                                                       ByVal SIDTipoChiamata As Guid, _
                                                       ByVal AnnoRiferimento As Short, _
                                                       ByVal NumeroChiamata As Integer, _
                                                       ByVal SwAvviaLavorazione As Boolean, _
                                                       ByVal TestoWorkinfo As String, _
                                                       ByVal SwPublic As Boolean)


        SPChiamataLavora(NomeServer, NomeDataBase, True, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, SwAvviaLavorazione, TestoWorkinfo, SwPublic)


        Select Case NumeroErroreProcedura
            Case 23

                'provo a eseguire la stessa stored procedure in modalità ad intera amministrazione

                SPChiamataLavora(NomeServer, NomeDataBase, False, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, SwAvviaLavorazione, TestoWorkinfo, SwPublic)

            Case Else

                SPChiamataMiaLavora(NomeServer, NomeDataBase, False, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, SwAvviaLavorazione, TestoWorkinfo, SwPublic)

        End Select

    End Sub

#End Region

End Class
