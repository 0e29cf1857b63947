' Routes each create, modify or delete request for the MacroOrganizzazioneComponente, Regione,
' RegioneComponente, Tecnico, TecnicoComponente, Flag1ServizioEnterprise and
' Flag2ServizioEnterprise entities to a helper object chosen by the database schema version. Every
' public sub follows the same path. It loads the reduced version (major.minor.build) into
' VersioneRidottaDataBase_internal if that is still Nothing. A Select Case then creates an SP25,
' SP30 or SP35 with ConnectionTimeOut_internal and calls the method for that version band. Last,
' it hands the helper's error flag, description and number to ImpostaValoriDiErrore. The version
' fields are shared by all these subs: once one sub has filled them, the others reuse them, and
' none of the code here clears them.
Option Explicit On
Partial Public Class SP
#Region " Stored Procedures Processo Update Rentador"
#Region " SPQueryRentadorMacroOrganizzazioneComponenteElimina, "
    ' *********************************************************************
    '  Procedure	 : SPQueryRentadorMacroOrganizzazioneComponenteElimina
    '  Descrizione	 : Elimina una macroorganizzazione
    '  Parametri		Nome			     Tipo	 Note
    '                 SIDMacroOrganizzazione Guid    SID della macroorganizzazione
    ' *********************************************************************
    Public Sub SPQueryRentadorMacroOrganizzazioneComponenteElimina(NomeServer As String,
                                                                    NomeDataBase As String,
                                                                    SwTestaDirittiEsecuzione As Boolean,
                                                                    SIDMacroOrganizzazione As Guid,
                                                                    SIDOrganizzazione As Guid)
        ' *********************************************************************
        '    Upd     	Data      Commento
        '    U000   	25/08/2003  Creazione
        '    M001       30/10/2003  A seguito di modifica su Macroorganizzazione
        '    M002       07/04/2005  Nessun server trovato
        '    M003       17/05/2005  Modificata variabile di ritorno della procedura
        '    M004       17/11/2005  Ottimizzata SP3
        '    M005       21/11/2005  Ottimizzata SP3.5
        '    M006       03/02/2008  Porting codice su SP30
        ' *********************************************************************
        ' --- Confronto della versione con le stored che è necessario richiamare
        If VersioneRidottaDataBase_internal Is Nothing Then
            ' The version is read from the database only while the reduced version is Nothing.
            ' After that, the cached value is reused even if a later call names another server or
            ' database.
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If
        ' Cases are tested from top to bottom with System.Version comparisons, and the first match
        ' wins. As a result, the third case covers only 3.0.3 up to any 3.4.x, and every version
        ' from 3.5.0 upward reaches Case Else.
        Select Case VersioneRidottaDataBase_internal
            Case Is < New Version(3, 0, 0)
                ' Schemas below 3.0.0 are served by an SP25 object, even though the local is named
                ' SP30. Its delete method takes neither NomeServer rights nor
                ' SwTestaDirittiEsecuzione, only the server, the database and the two SIDs.
                Dim SP30 As New SP25(ConnectionTimeOut_internal)
                SP30.EliminaMacroOrganizzazioneComponente(NomeServer, NomeDataBase, SIDMacroOrganizzazione, SIDOrganizzazione)
                ' The sub has no return value. The helper's ErroreProcedura, DescrizioneErrore and
                ' NumeroErroreProcedura are passed to ImpostaValoriDiErrore right after the call,
                ' so each branch reports the outcome of the helper that actually ran.
                ImpostaValoriDiErrore(SP30.ErroreProcedura, SP30.DescrizioneErrore, SP30.NumeroErroreProcedura)
            ' The To range is inclusive at both ends, so 3.0.0, 3.0.1 and 3.0.2 all use the 300
            ' method.
            Case New Version(3, 0, 0) To New Version(3, 0, 2)
                Dim SP30 As New SP30(ConnectionTimeOut_internal)
                SP30.SPQueryRentadorMacroOrganizzazioneComponenteElimina300(NomeServer, NomeDataBase, SIDMacroOrganizzazione, SIDOrganizzazione)
                ImpostaValoriDiErrore(SP30.ErroreProcedura, SP30.DescrizioneErrore, SP30.NumeroErroreProcedura)
            ' This case is reached only when the band above failed, so here 3.0.3 <= version <
            ' 3.5.0. For example, 3.4.9 lands here and calls the 303 method.
            Case Is < New Version(3, 5, 0)
                Dim SP30 As New SP30(ConnectionTimeOut_internal)
                SP30.SPQueryRentadorMacroOrganizzazioneComponenteElimina303(NomeServer, NomeDataBase, SIDMacroOrganizzazione, SIDOrganizzazione)
                ImpostaValoriDiErrore(SP30.ErroreProcedura, SP30.DescrizioneErrore, SP30.NumeroErroreProcedura)
            ' From 3.5.0 upward, including any version above the listed bands, the work goes to
            ' SP35. It is the only helper that also receives SwTestaDirittiEsecuzione.
            Case Else
                Dim SP35 As New SP35(ConnectionTimeOut_internal)
                SP35.SPQueryRentadorMacroOrganizzazioneComponenteElimina350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDMacroOrganizzazione, SIDOrganizzazione)
                ImpostaValoriDiErrore(SP35.ErroreProcedura, SP35.DescrizioneErrore, SP35.NumeroErroreProcedura)
        End Select
    End Sub
#End Region
#Region " SPQueryRentadorMacroOrganizzazioneComponenteCreaOModifica, "
    ' *********************************************************************
    '  Procedure	 : SPQueryRentadorMacroOrganizzazioneComponenteCreaOModifica
    '  Descrizione	 : Crea o modifica una macrorganizzazione
    '  Parametri		Nome			     Tipo	  Note
    '                 SIDMacroOrganizzazione Guid    SID della macroorganizzazione
    ' *********************************************************************
    Public Sub SPQueryRentadorMacroOrganizzazioneComponenteCreaOModifica(NomeServer As String,
                                                                          NomeDataBase As String,
                                                                          SwTestaDirittiEsecuzione As Boolean,
                                                                          SIDMacroOrganizzazione As Guid,
                                                                          SIDOrganizzazione As Guid)
        ' *********************************************************************
        '    Upd     	Data      Commento
        '    U000   	25/08/2003  Creazione
        '    M001       30/10/2003  A seguito di modifica su Macroorganizzazione
        '    M002       07/04/2005  Nessun server trovato
        '    M003       17/05/2005  Modificata variabile di ritorno della procedura
        '    M004       17/11/2005  Ottimizzata SP3
        '    M005       21/11/2005  Ottimizzata SP3.5
        '    M006       03/02/2008  Porting codice su SP30
        ' *********************************************************************
        ' --- Confronto della versione con le stored che è necessario richiamare
        If VersioneRidottaDataBase_internal Is Nothing Then
            ' This is the same lazy load as in the delete sub: the database is asked for its
            ' version only while the cached reduced version is still Nothing.
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If
        ' The bands match those of SPQueryRentadorMacroOrganizzazioneComponenteElimina exactly. If
        ' the limits change in one of the two subs, the same change keeps creation and deletion
        ' calling methods of the same helper generation.
        Select Case VersioneRidottaDataBase_internal
            Case Is < New Version(3, 0, 0)
                ' Below 3.0.0, NuovaMacroOrganizzazioneComponente on SP25 serves both creation and
                ' modification, and it receives only the two SIDs.
                Dim SP30 As New SP25(ConnectionTimeOut_internal)
                SP30.NuovaMacroOrganizzazioneComponente(NomeServer, NomeDataBase, SIDMacroOrganizzazione, SIDOrganizzazione)
                ' The error values are copied at the end of each branch. Whichever helper ran
                ' therefore decides the error state, and no earlier state is merged with it.
                ImpostaValoriDiErrore(SP30.ErroreProcedura, SP30.DescrizioneErrore, SP30.NumeroErroreProcedura)
            Case New Version(3, 0, 0) To New Version(3, 0, 2)
                Dim SP30 As New SP30(ConnectionTimeOut_internal)
                SP30.SPQueryRentadorMacroOrganizzazioneComponenteCreaOModifica300(NomeServer, NomeDataBase, SIDMacroOrganizzazione, SIDOrganizzazione)
                ImpostaValoriDiErrore(SP30.ErroreProcedura, SP30.DescrizioneErrore, SP30.NumeroErroreProcedura)
            ' Example: 3.0.3 fails the < 3.0.0 test and lies outside 3.0.0 To 3.0.2, then passes <
            ' 3.5.0 and calls the 303 method.
            Case Is < New Version(3, 5, 0)
                Dim SP30 As New SP30(ConnectionTimeOut_internal)
                SP30.SPQueryRentadorMacroOrganizzazioneComponenteCreaOModifica303(NomeServer, NomeDataBase, SIDMacroOrganizzazione, SIDOrganizzazione)
                ImpostaValoriDiErrore(SP30.ErroreProcedura, SP30.DescrizioneErrore, SP30.NumeroErroreProcedura)
            Case Else
                Dim SP35 As New SP35(ConnectionTimeOut_internal)
                ' The macro-organization and organization SIDs pass unchanged through every
                ' branch. From 3.5.0 on, SwTestaDirittiEsecuzione is inserted just after the
                ' database name.
                SP35.SPQueryRentadorMacroOrganizzazioneComponenteCreaOModifica350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDMacroOrganizzazione, SIDOrganizzazione)
                ImpostaValoriDiErrore(SP35.ErroreProcedura, SP35.DescrizioneErrore, SP35.NumeroErroreProcedura)
        End Select
    End Sub
#End Region
#Region " SPQueryRentadorRegioneCreaOModifica, "
    ' *********************************************************************
    '  Procedure	 : SPQueryRentadorRegioneCreaOModifica
    '  Descrizione	 : Crea o modifica una regione
    '  Parametri		Nome			 Tipo	  Note
    '                 SIDRegione      Guid
    ' *********************************************************************
    Public Sub SPQueryRentadorRegioneCreaOModifica(NomeServer As String,
                                                    NomeDataBase As String,
                                                    SwTestaDirittiEsecuzione As Boolean,
                                                    SIDRegione As Guid,
                                                    DescrizioneRegione As String)
        ' *********************************************************************
        '    Upd     	Data      Commento
        '    U000   	25/08/2003  Creazione
        '    M001       30/10/2003  A seguito di modifica su Macroorganizzazione
        '    M002       07/04/2005  Nessun server trovato
        '    M003       17/05/2005  Modificata variabile di ritorno della procedura
        '    M004       17/11/2005  Ottimizzata SP3
        '    M005       21/11/2005  Ottimizzata SP3.5
        '    M006       05/02/2005  Porting codice su SP30
        ' *********************************************************************
        ' --- Confronto della versione con le stored che è necessario richiamare
        If VersioneRidottaDataBase_internal Is Nothing Then
            ' The full version is loaded and cached on first use, and the reduced version on the
            ' next line is derived from it.
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If
        ' DescrizioneRegione travels with SIDRegione to every branch, so each helper generation
        ' receives the same pair. This sub does no check or trimming on the string; it is
        ' forwarded exactly as given, even when empty or Nothing.
        Select Case VersioneRidottaDataBase_internal
            Case Is < New Version(3, 0, 0)
                Dim SP30 As New SP25(ConnectionTimeOut_internal)
                ' Below 3.0.0, NuovaRegione on SP25 handles both creation and modification of the
                ' Regione.
                SP30.NuovaRegione(NomeServer, NomeDataBase, SIDRegione, DescrizioneRegione)
                ImpostaValoriDiErrore(SP30.ErroreProcedura, SP30.DescrizioneErrore, SP30.NumeroErroreProcedura)
            Case New Version(3, 0, 0) To New Version(3, 0, 2)
                Dim SP30 As New SP30(ConnectionTimeOut_internal)
                ' This covers 3.0.0 to 3.0.2 inclusive and calls the 300 method with the same two
                ' values.
                SP30.SPQueryRentadorRegioneCreaOModifica300(NomeServer, NomeDataBase, SIDRegione, DescrizioneRegione)
                ImpostaValoriDiErrore(SP30.ErroreProcedura, SP30.DescrizioneErrore, SP30.NumeroErroreProcedura)
            Case Is < New Version(3, 5, 0)
                Dim SP30 As New SP30(ConnectionTimeOut_internal)
                ' This covers 3.0.3 up to, but not including, 3.5.0. For example, 3.2.0 and 3.4.7
                ' both end up here.
                SP30.SPQueryRentadorRegioneCreaOModifica303(NomeServer, NomeDataBase, SIDRegione, DescrizioneRegione)
                ImpostaValoriDiErrore(SP30.ErroreProcedura, SP30.DescrizioneErrore, SP30.NumeroErroreProcedura)
            Case Else
                Dim SP35 As New SP35(ConnectionTimeOut_internal)
                ' Only this branch forwards SwTestaDirittiEsecuzione; the older helpers receive no
                ' such argument.
                SP35.SPQueryRentadorRegioneCreaOModifica350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDRegione, DescrizioneRegione)
                ImpostaValoriDiErrore(SP35.ErroreProcedura, SP35.DescrizioneErrore, SP35.NumeroErroreProcedura)
        End Select
    End Sub
#End Region
#Region " SPQueryRentadorRegioneComponenteCreaOModifica"
    ' *********************************************************************
    '  Procedure	:	SPQueryRentadorRegioneComponenteCreaOModifica
    '  Descrizione	:	Crea o modifica un componente di una regione
    '  Parametri	:	SIDRegione      Guid di main
    '              :	SIDOrganizzazione  Guid dell'organizzazione
    '              :	SIDArea         Guid dell'area facoltativo
    ' *********************************************************************
    Public Sub SPQueryRentadorRegioneComponenteCreaOModifica(NomeServer As String,
                                                               NomeDataBase As String,
                                                               SwTestaDirittiEsecuzione As Boolean,
                                                               SIDRegione As Guid,
                                                               SIDOrganizzazione As Guid,
                                                               SIDArea As Guid)
        ' *********************************************************************
        '  Storia delle modifiche:
        '    Upd   Data      Commento
        '    U001  25/08/2003  Creazione
        '    U001  30/10/2003  a seguito di modifica su macro e su macrocomp e inoltre su regioni comp compresi SIDazinda
        '    M004  22/11/2005  Modifiche della stored per la ricerca degli omonimi
        ' *********************************************************************
        If VersioneRidottaDataBase_internal Is Nothing Then
            ' As in every sub of this class, the version lookup runs only while the cached reduced
            ' version is Nothing.
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If
        ' SIDRegione, SIDOrganizzazione and SIDArea reach all four branches in the same order.
        ' SIDArea is forwarded as given in each branch, and no branch here checks or replaces it.
        Select Case VersioneRidottaDataBase_internal
            Case Is < New Version(3, 0, 0)
                Dim SP30 As New SP25(ConnectionTimeOut_internal)
                ' Below 3.0.0, NuovaRegioneComponente on SP25 serves both creation and
                ' modification of the component.
                SP30.NuovaRegioneComponente(NomeServer, NomeDataBase, SIDRegione, SIDOrganizzazione, SIDArea)
                ImpostaValoriDiErrore(SP30.ErroreProcedura, SP30.DescrizioneErrore, SP30.NumeroErroreProcedura)
            Case New Version(3, 0, 0) To New Version(3, 0, 2)
                Dim SP30 As New SP30(ConnectionTimeOut_internal)
                ' 3.0.0, 3.0.1 and 3.0.2 use the 300 method.
                SP30.SPQueryRentadorRegioneComponenteCreaOModifica300(NomeServer, NomeDataBase, SIDRegione, SIDOrganizzazione, SIDArea)
                ImpostaValoriDiErrore(SP30.ErroreProcedura, SP30.DescrizioneErrore, SP30.NumeroErroreProcedura)
            Case Is < New Version(3, 5, 0)
                Dim SP30 As New SP30(ConnectionTimeOut_internal)
                ' This band covers 3.0.3 to 3.4.x; a 3.5.0 schema skips it because the test is
                ' strictly less than.
                SP30.SPQueryRentadorRegioneComponenteCreaOModifica303(NomeServer, NomeDataBase, SIDRegione, SIDOrganizzazione, SIDArea)
                ImpostaValoriDiErrore(SP30.ErroreProcedura, SP30.DescrizioneErrore, SP30.NumeroErroreProcedura)
            Case Else
                Dim SP35 As New SP35(ConnectionTimeOut_internal)
                ' From 3.5.0, SwTestaDirittiEsecuzione is added ahead of the three SIDs; otherwise
                ' the argument list matches the older branches.
                SP35.SPQueryRentadorRegioneComponenteCreaOModifica350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDRegione, SIDOrganizzazione, SIDArea)
                ImpostaValoriDiErrore(SP35.ErroreProcedura, SP35.DescrizioneErrore, SP35.NumeroErroreProcedura)
        End Select
    End Sub
#End Region
#Region " SPQueryRentadorRegioneElimina"
    ' *********************************************************************
    '  Procedure	:	SPQueryRentadorRegioneElimina
    '  Descrizione	:	Elimina una regione
    '  Parametri	:	Guid della regione
    ' *********************************************************************
    Public Sub SPQueryRentadorRegioneElimina(NomeServer As String,
                                              NomeDataBase As String,
                                              SwTestaDirittiEsecuzione As Boolean,
                                              SIDRegione As Guid)
        ' *********************************************************************
        '  Storia delle modifiche:
        '    Upd  Data      Commento
        '    U000 25/08/2003  Creazione
        '    U001 30/10/2003  A seguito di modifica su Macroorganizzazione
        '    U002 22/11/2005  Ottimizzata SP30
        ' *********************************************************************
        ' --- Confronto della versione con le stored che è necessario richiamare
        If VersioneRidottaDataBase_internal Is Nothing Then
            ' The first sub called on this instance loads the version; a delete reached later
            ' reuses whatever an earlier call cached.
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If
        ' Delete by SIDRegione alone. The version ranges are the same as for the create methods,
        ' so a schema between 3.0.3 and 3.4.x uses SPQueryRentadorRegioneElimina303.
        Select Case VersioneRidottaDataBase_internal
            ' Below 3.0.0, the SP25 helper is used, held in a local named SP30.
            Case Is < New Version(3, 0, 0)
                Dim SP30 As New SP25(ConnectionTimeOut_internal)
                ' EliminaRegione receives only the server, the database and SIDRegione.
                SP30.EliminaRegione(NomeServer, NomeDataBase, SIDRegione)
                ImpostaValoriDiErrore(SP30.ErroreProcedura, SP30.DescrizioneErrore, SP30.NumeroErroreProcedura)
            ' The inclusive band 3.0.0 to 3.0.2 is served by the 300 method.
            Case New Version(3, 0, 0) To New Version(3, 0, 2)
                Dim SP30 As New SP30(ConnectionTimeOut_internal)
                SP30.SPQueryRentadorRegioneElimina300(NomeServer, NomeDataBase, SIDRegione)
                ImpostaValoriDiErrore(SP30.ErroreProcedura, SP30.DescrizioneErrore, SP30.NumeroErroreProcedura)
            ' Because the band above is tested first, this one matches only 3.0.3 and higher
            ' versions up to 3.4.x.
            Case Is < New Version(3, 5, 0)
                Dim SP30 As New SP30(ConnectionTimeOut_internal)
                SP30.SPQueryRentadorRegioneElimina303(NomeServer, NomeDataBase, SIDRegione)
                ImpostaValoriDiErrore(SP30.ErroreProcedura, SP30.DescrizioneErrore, SP30.NumeroErroreProcedura)
            ' Versions from 3.5.0 upward fall through to SP35.
            Case Else
                Dim SP35 As New SP35(ConnectionTimeOut_internal)
                ' Only this branch passes SwTestaDirittiEsecuzione, placed just before SIDRegione.
                SP35.SPQueryRentadorRegioneElimina350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDRegione)
                ' As in the other branches, the SP35 error values are handed on right after the
                ' call.
                ImpostaValoriDiErrore(SP35.ErroreProcedura, SP35.DescrizioneErrore, SP35.NumeroErroreProcedura)
        End Select
    End Sub
#End Region
#Region " SPQueryRentadorRegioneComponenteElimina"
    ' *********************************************************************
    '  Procedure	:	SPQueryRentadorRegioneComponenteElimina
    '  Descrizione	:	Elimina un componente di una regione
    '  Parametri	:	SIDRegione      Guid della regione
    '                 SIDOrganizzazione   Guid dell'organizzazione
    '                 SIDArea         Guid dell'area facoltativo
    ' *********************************************************************
    Public Sub SPQueryRentadorRegioneComponenteElimina(NomeServer As String,
                                                        NomeDataBase As String,
                                                        SwTestaDirittiEsecuzione As Boolean,
                                                        SIDRegione As Guid,
                                                        SIDOrganizzazione As Guid,
                                                        SIDArea As Guid)
        ' *********************************************************************
        '  Storia delle modifiche:
        '    Upd  Data      Commento
        '    U000 25/08/2003  Creazione
        '    U001 30/10/2003  A seguito di modifica su Macroorganizzazione
        '    U002 22/11/2005  Ottimizzata SP30
        ' *********************************************************************
        ' --- Confronto della versione con le stored che è necessario richiamare
        If VersioneRidottaDataBase_internal Is Nothing Then
            ' The version is loaded from NomeServer and NomeDataBase only if no earlier call on
            ' this instance has cached it.
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
            ' The reduced version keeps three parts so that it compares directly with the
            ' three-part limits below.
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If
        ' The bands and argument order mirror SPQueryRentadorRegioneComponenteCreaOModifica:
        ' SIDRegione, then SIDOrganizzazione, then SIDArea. SIDArea is forwarded untouched in all
        ' four branches.
        Select Case VersioneRidottaDataBase_internal
            Case Is < New Version(3, 0, 0)
                Dim SP30 As New SP25(ConnectionTimeOut_internal)
                ' Below 3.0.0, EliminaRegioneComponente on SP25 receives the three SIDs without
                ' SwTestaDirittiEsecuzione.
                SP30.EliminaRegioneComponente(NomeServer, NomeDataBase, SIDRegione, SIDOrganizzazione, SIDArea)
                ImpostaValoriDiErrore(SP30.ErroreProcedura, SP30.DescrizioneErrore, SP30.NumeroErroreProcedura)
            Case New Version(3, 0, 0) To New Version(3, 0, 2)
                Dim SP30 As New SP30(ConnectionTimeOut_internal)
                ' This covers 3.0.0 to 3.0.2 inclusive.
                SP30.SPQueryRentadorRegioneComponenteElimina300(NomeServer, NomeDataBase, SIDRegione, SIDOrganizzazione, SIDArea)
                ImpostaValoriDiErrore(SP30.ErroreProcedura, SP30.DescrizioneErrore, SP30.NumeroErroreProcedura)
            Case Is < New Version(3, 5, 0)
                Dim SP30 As New SP30(ConnectionTimeOut_internal)
                ' This covers 3.0.3 up to, but not including, 3.5.0; 3.4.12, for example, ends
                ' here.
                SP30.SPQueryRentadorRegioneComponenteElimina303(NomeServer, NomeDataBase, SIDRegione, SIDOrganizzazione, SIDArea)
                ImpostaValoriDiErrore(SP30.ErroreProcedura, SP30.DescrizioneErrore, SP30.NumeroErroreProcedura)
            Case Else
                Dim SP35 As New SP35(ConnectionTimeOut_internal)
                ' SP35 alone gets SwTestaDirittiEsecuzione, inserted before the three SIDs.
                SP35.SPQueryRentadorRegioneComponenteElimina350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDRegione, SIDOrganizzazione, SIDArea)
                ImpostaValoriDiErrore(SP35.ErroreProcedura, SP35.DescrizioneErrore, SP35.NumeroErroreProcedura)
        End Select
    End Sub
#End Region
#Region " SPQueryRentadorTecnicoCreaOModifica, "
    ' *********************************************************************
    '  Procedure	 : SPQueryRentadorTecnicoCreaOModifica
    '  Descrizione	 : Crea o modifica un tecnico
    '  Parametri		Nome			   Tipo	  Note
    '                 SIDTecnico      Guid
    ' *********************************************************************
    Public Sub SPQueryRentadorTecnicoCreaOModifica(NomeServer As String,
                                                    NomeDataBase As String,
                                                    SwTestaDirittiEsecuzione As Boolean,
                                                    SIDTecnico As Guid,
                                                    DescrizioneTecnico As String)
        ' *********************************************************************
        '    Upd     	Data      Commento
        '    U000   	25/08/2003  Creazione
        '    U001       30/10/2003  A seguito di modifica su Macroorganizzazione
        '    M002       07/04/2005  Nessun server trovato
        '    M003       17/05/2005  Modificata variabile di ritorno della procedura
        '    M004       17/11/2005  Ottimizzata SP3
        '    M005       21/11/2005  Ottimizzata SP3.5
        '    M006       05/02/2005  Porting della SP su SP30
        ' *********************************************************************
        ' --- Confronto della versione con le stored che è necessario richiamare
        If VersioneRidottaDataBase_internal Is Nothing Then
            ' The version lookup runs once per instance, while the reduced version is still
            ' Nothing.
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If
        ' SIDTecnico and DescrizioneTecnico are forwarded as a pair in every branch; the
        ' description is passed as given, with no check here.
        Select Case VersioneRidottaDataBase_internal
            Case Is < New Version(3, 0, 0)
                Dim SP30 As New SP25(ConnectionTimeOut_internal)
                ' Below 3.0.0, NuovoTecnico on SP25 serves both creation and modification of the
                ' Tecnico.
                SP30.NuovoTecnico(NomeServer, NomeDataBase, SIDTecnico, DescrizioneTecnico)
                ImpostaValoriDiErrore(SP30.ErroreProcedura, SP30.DescrizioneErrore, SP30.NumeroErroreProcedura)
            Case New Version(3, 0, 0) To New Version(3, 0, 2)
                Dim SP30 As New SP30(ConnectionTimeOut_internal)
                ' The inclusive band 3.0.0 to 3.0.2 uses the 300 method.
                SP30.SPQueryRentadorTecnicoCreaOModifica300(NomeServer, NomeDataBase, SIDTecnico, DescrizioneTecnico)
                ImpostaValoriDiErrore(SP30.ErroreProcedura, SP30.DescrizioneErrore, SP30.NumeroErroreProcedura)
            Case Is < New Version(3, 5, 0)
                Dim SP30 As New SP30(ConnectionTimeOut_internal)
                ' This band is reached only by 3.0.3 and up, and it stops below 3.5.0.
                SP30.SPQueryRentadorTecnicoCreaOModifica303(NomeServer, NomeDataBase, SIDTecnico, DescrizioneTecnico)
                ImpostaValoriDiErrore(SP30.ErroreProcedura, SP30.DescrizioneErrore, SP30.NumeroErroreProcedura)
            Case Else
                Dim SP35 As New SP35(ConnectionTimeOut_internal)
                ' From 3.5.0, SwTestaDirittiEsecuzione is added just after NomeDataBase.
                SP35.SPQueryRentadorTecnicoCreaOModifica350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDTecnico, DescrizioneTecnico)
                ImpostaValoriDiErrore(SP35.ErroreProcedura, SP35.DescrizioneErrore, SP35.NumeroErroreProcedura)
        End Select
    End Sub
#End Region
#Region " SPQueryRentadorTecnicoComponenteCreaOModifica"
    ' *********************************************************************
    '  Procedure	:	SPQueryRentadorTecnicoComponenteCreaOModifica
    '  Descrizione	:	Crea o modifica un componente di un tecnico
    '  Parametri	:	SIDTecnico      Guid di main
    '              :	SIDOrganizzazione Guid dell'Organizzazione
    '                 SIDTipoGruppoSupporto1 Guid
    '                 SIDTipoGruppoSupporto2 facoltativo Guid
    '                 SIDGruppoSupporto  facoltativo Guid
    '                 SIDOperatore  facoltativo Guid dell'operatore
    ' *********************************************************************
    Public Sub SPQueryRentadorTecnicoComponenteCreaOModifica(NomeServer As String,
                                                              NomeDataBase As String,
                                                              SwTestaDirittiEsecuzione As Boolean,
                                                              SIDTecnico As Guid,
                                                              SIDOrganizzazione As Guid,
                                                              SIDTipoGruppoSupporto1 As Guid,
                                                              SIDTipoGruppoSupporto2 As Guid,
                                                              SIDGruppoSupporto As Guid,
                                                              SIDOperatore As Guid,
                                                              SIDOperatoreNT() As Byte)
        ' *********************************************************************
        '  Storia delle modifiche:
        '    Upd  Data      Commento
        '    U000 25/08/2003  Creazione
        '    U001 30/10/2003  a seguito di modifica su macro e su macrocomp e inoltre su tecnicocomp e servizioenterprise
        '    M002 08/01/2005  Modifica verifica relazione tipogruppo - Gruppo nella Componente
        '    M003 09/11/2005  Gestione Nuovo utente di sistema per utenze registrate
        '    M004 21/11/2005  Ottimizzata SP3.5
        '    M005 03/02/2008  Porting codice su SP30
        ' *********************************************************************
        If VersioneRidottaDataBase_internal Is Nothing Then
            ' The version is read only when no earlier call has cached it, so changing the
            ' database version at run time does not move an existing instance to another branch.
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If
        ' Arguments are forwarded selectively by band. Below 3.5.0 the helpers get
        ' SIDGruppoSupporto and SIDOperatore, and never SIDTipoGruppoSupporto1,
        ' SIDTipoGruppoSupporto2 or SIDOperatoreNT. From 3.5.0, SP35 gets both group-type SIDs,
        ' SIDGruppoSupporto and SIDOperatoreNT, but not SIDOperatore. A caller must fill the set
        ' that matches the target schema.
        Select Case VersioneRidottaDataBase_internal
            Case Is < New Version(3, 0, 0)
                Dim SP30 As New SP25(ConnectionTimeOut_internal)
                ' NuovoTecnicoComponente on SP25 serves schemas below 3.0.0 with four SIDs:
                ' SIDTecnico, SIDOrganizzazione, SIDGruppoSupporto and SIDOperatore.
                SP30.NuovoTecnicoComponente(NomeServer, NomeDataBase, SIDTecnico, SIDOrganizzazione, SIDGruppoSupporto, SIDOperatore)
                ImpostaValoriDiErrore(SP30.ErroreProcedura, SP30.DescrizioneErrore, SP30.NumeroErroreProcedura)
            Case New Version(3, 0, 0) To New Version(3, 0, 2)
                Dim SP30 As New SP30(ConnectionTimeOut_internal)
                ' The 300 method takes the same four SIDs as the SP25 call, for 3.0.0 to 3.0.2
                ' inclusive.
                SP30.SPQueryRentadorTecnicoComponenteCreaOModifica300(NomeServer, NomeDataBase, SIDTecnico, SIDOrganizzazione, SIDGruppoSupporto, SIDOperatore)
                ImpostaValoriDiErrore(SP30.ErroreProcedura, SP30.DescrizioneErrore, SP30.NumeroErroreProcedura)
            Case Is < New Version(3, 5, 0)
                Dim SP30 As New SP30(ConnectionTimeOut_internal)
                ' For 3.0.3 to 3.4.x, the same four SIDs go to the 303 method.
                SP30.SPQueryRentadorTecnicoComponenteCreaOModifica303(NomeServer, NomeDataBase, SIDTecnico, SIDOrganizzazione, SIDGruppoSupporto, SIDOperatore)
                ImpostaValoriDiErrore(SP30.ErroreProcedura, SP30.DescrizioneErrore, SP30.NumeroErroreProcedura)
            Case Else
                Dim SP35 As New SP35(ConnectionTimeOut_internal)
                ' SIDOperatoreNT is passed as the byte array received. This sub does not check its
                ' length or contents, nor whether it is Nothing.
                SP35.SPQueryRentadorTecnicoComponenteCreaOModifica350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDTecnico, SIDOrganizzazione, SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, SIDGruppoSupporto, SIDOperatoreNT)
                ' The SP35 error values are handed on exactly as in the older branches.
                ImpostaValoriDiErrore(SP35.ErroreProcedura, SP35.DescrizioneErrore, SP35.NumeroErroreProcedura)
        End Select
    End Sub
#End Region
#Region " SPQueryRentadorTecnicoElimina"
    ' *********************************************************************
    '  Procedure	:	SPQueryRentadorTecnicoElimina
    '  Descrizione	:	Elimina un tecnico
    '  Parametri	:	Guid del tecnico
    ' *********************************************************************
    Public Sub SPQueryRentadorTecnicoElimina(NomeServer As String,
                                              NomeDataBase As String,
                                              SwTestaDirittiEsecuzione As Boolean,
                                              SIDTecnico As Guid)
        ' *********************************************************************
        '  Storia delle modifiche:
        '    Upd   Data      Commento
        '    U000  25/08/2003  Creazione
        '    U001  30/10/2003  A seguito di modifica su Macroorganizzazione
        '    U002  22/11/2005  Ottimizzata SP30
        ' *********************************************************************
        ' --- Confronto della versione con le stored che è necessario richiamare
        If VersioneRidottaDataBase_internal Is Nothing Then
            ' As in the creation sub, the version is read only once per instance.
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If
        ' A delete needs only SIDTecnico, and the bands match SPQueryRentadorTecnicoCreaOModifica.
        Select Case VersioneRidottaDataBase_internal
            Case Is < New Version(3, 0, 0)
                Dim SP30 As New SP25(ConnectionTimeOut_internal)
                ' Below 3.0.0, EliminaTecnico on SP25 receives the server, the database and
                ' SIDTecnico.
                SP30.EliminaTecnico(NomeServer, NomeDataBase, SIDTecnico)
                ImpostaValoriDiErrore(SP30.ErroreProcedura, SP30.DescrizioneErrore, SP30.NumeroErroreProcedura)
            Case New Version(3, 0, 0) To New Version(3, 0, 2)
                Dim SP30 As New SP30(ConnectionTimeOut_internal)
                ' This covers 3.0.0 to 3.0.2 inclusive.
                SP30.SPQueryRentadorTecnicoElimina300(NomeServer, NomeDataBase, SIDTecnico)
                ImpostaValoriDiErrore(SP30.ErroreProcedura, SP30.DescrizioneErrore, SP30.NumeroErroreProcedura)
            Case Is < New Version(3, 5, 0)
                Dim SP30 As New SP30(ConnectionTimeOut_internal)
                ' This covers 3.0.3 up to, but not including, 3.5.0.
                SP30.SPQueryRentadorTecnicoElimina303(NomeServer, NomeDataBase, SIDTecnico)
                ImpostaValoriDiErrore(SP30.ErroreProcedura, SP30.DescrizioneErrore, SP30.NumeroErroreProcedura)
            Case Else
                Dim SP35 As New SP35(ConnectionTimeOut_internal)
                ' From 3.5.0, SwTestaDirittiEsecuzione precedes SIDTecnico in the SP35 call.
                SP35.SPQueryRentadorTecnicoElimina350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDTecnico)
                ImpostaValoriDiErrore(SP35.ErroreProcedura, SP35.DescrizioneErrore, SP35.NumeroErroreProcedura)
        End Select
    End Sub
#End Region
#Region " SPQueryRentadorTecnicoComponenteElimina"
    ' *********************************************************************
    '  Procedure	:	SPQueryRentadorTecnicoComponenteElimina
    '  Descrizione	:	Elimina un componente di un tecnico
    '  Parametri	:	SIDTecnico      Guid di main
    '              :	SIDOrganizzazione   Guid dell'Organizzazione
    '                 SIDTipoGruppoSupporto1     Guid
    '                 SIDTipoGruppoSupporto2     facoltativo Guid
    '                 SIDGruppoSupporto    facoltativo Guid
    '                 SIDOperatore   facoltativo Guid dell'operatore
    ' *********************************************************************
    Public Sub SPQueryRentadorTecnicoComponenteElimina(NomeServer As String,
                                                        NomeDataBase As String,
                                                        SwTestaDirittiEsecuzione As Boolean,
                                                        SIDTecnico As Guid,
                                                        SIDOrganizzazione As Guid,
                                                        SIDTipoGruppoSupporto1 As Guid,
                                                        SIDTipoGruppoSupporto2 As Guid,
                                                        SIDGruppoSupporto As Guid,
                                                        SIDOperatore As Guid,
                                                        SIDOperatoreNT() As Byte)
        ' *********************************************************************
        '  Storia delle modifiche:
        '    Upd   Data      Commento
        '    U000  25/08/2003  Creazione
        '    U001  30/10/2003  a seguito di modifica su macro e su macrocomp e inoltre su tecnicocomp e servizioenterprise
        '    M002  09/11/2005  Gestione Nuovo utente di sistema per utenze registrate
        '    M003  21/11/2005  Ottimizzata SP3.5
        '    M004  03/02/2008  Porting codice su SP30
        ' *********************************************************************
        If VersioneRidottaDataBase_internal Is Nothing Then
            ' The cached reduced version is reused when present; otherwise it is read here from
            ' NomeServer and NomeDataBase.
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
            ' Only major, minor and build take part in the band tests below.
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If
        ' The parameters split by version in the same way as in
        ' SPQueryRentadorTecnicoComponenteCreaOModifica. Branches below 3.5.0 use SIDOperatore,
        ' while 3.5.0 and higher use the group types and SIDOperatoreNT.
        Select Case VersioneRidottaDataBase_internal
            Case Is < New Version(3, 0, 0)
                Dim SP30 As New SP25(ConnectionTimeOut_internal)
                ' Below 3.0.0, EliminaTecnicoComponente on SP25 receives SIDTecnico,
                ' SIDOrganizzazione, SIDGruppoSupporto and SIDOperatore.
                SP30.EliminaTecnicoComponente(NomeServer, NomeDataBase, SIDTecnico, SIDOrganizzazione, SIDGruppoSupporto, SIDOperatore)
                ImpostaValoriDiErrore(SP30.ErroreProcedura, SP30.DescrizioneErrore, SP30.NumeroErroreProcedura)
            Case New Version(3, 0, 0) To New Version(3, 0, 2)
                Dim SP30 As New SP30(ConnectionTimeOut_internal)
                ' This covers 3.0.0 to 3.0.2 inclusive, with the same four SIDs as the SP25 call.
                SP30.SPQueryRentadorTecnicoComponenteElimina300(NomeServer, NomeDataBase, SIDTecnico, SIDOrganizzazione, SIDGruppoSupporto, SIDOperatore)
                ImpostaValoriDiErrore(SP30.ErroreProcedura, SP30.DescrizioneErrore, SP30.NumeroErroreProcedura)
            Case Is < New Version(3, 5, 0)
                Dim SP30 As New SP30(ConnectionTimeOut_internal)
                ' The 303 method covers 3.0.3 to 3.4.x.
                SP30.SPQueryRentadorTecnicoComponenteElimina303(NomeServer, NomeDataBase, SIDTecnico, SIDOrganizzazione, SIDGruppoSupporto, SIDOperatore)
                ImpostaValoriDiErrore(SP30.ErroreProcedura, SP30.DescrizioneErrore, SP30.NumeroErroreProcedura)
            Case Else
                Dim SP35 As New SP35(ConnectionTimeOut_internal)
                ' SIDOperatoreNT reaches SP35 as received, with no check on it in this sub.
                SP35.SPQueryRentadorTecnicoComponenteElimina350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDTecnico, SIDOrganizzazione, SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, SIDGruppoSupporto, SIDOperatoreNT)
                ImpostaValoriDiErrore(SP35.ErroreProcedura, SP35.DescrizioneErrore, SP35.NumeroErroreProcedura)
        End Select
    End Sub
#End Region
#Region " SPFlag1ServizioEnterpriseCreaOModifica"
    ' *********************************************************************
    '	Procedure	:	SPFlag1ServizioEnterpriseCreaOModifica
    '	Descrizione	:	Crea o modifica un servizio Enterprise
    '	Parametri	:	SIDOrganizzazione
    '	          :	DescrizioneFlag1ServizioEnterprise var
    ' *********************************************************************
    Public Sub SPFlag1ServizioEnterpriseCreaOModifica(NomeServer As String,
                                                       NomeDataBase As String,
                                                       SwTestaDirittiEsecuzione As Boolean,
                                                       SIDOrganizzazione As Guid,
                                                       SIDFlag1ServizioEnterprise As Guid,
                                                       DescrizioneFlag1ServizioEnterprise As String,
                                                       SwDisabled As Boolean)
        ' *********************************************************************
        '	Storia delle modifiche
        '    Modifica	Data	 Commento
        '	U001	12/02/2004	Creazione
        '  M002 08/01/2005 Versione 3.0.2 Miglioramento del controllo sull'unique key
        '  M003 23/08/2007 Gestione Utente sistema
        ' *********************************************************************
        If VersioneRidottaDataBase_internal Is Nothing Then
            ' The same once-per-instance version lookup as the other subs; the band test below
            ' depends on it.
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If
        ' This sub has only two bands and no SP25 branch. Any schema below 3.5.0, including one
        ' below 3.0.0, is therefore served by SP30.SPFlag1ServizioEnterpriseCreaOModifica.
        Select Case VersioneRidottaDataBase_internal
            Case Is < New Version(3, 5, 0)
                Dim SP30 As New SP30(ConnectionTimeOut_internal)
                ' Below 3.5.0, neither SwTestaDirittiEsecuzione nor SwDisabled is forwarded. The
                ' SP30 method receives only SIDOrganizzazione, SIDFlag1ServizioEnterprise and the
                ' description.
                SP30.SPFlag1ServizioEnterpriseCreaOModifica(NomeServer, NomeDataBase, SIDOrganizzazione, SIDFlag1ServizioEnterprise, DescrizioneFlag1ServizioEnterprise)
                ImpostaValoriDiErrore(SP30.ErroreProcedura, SP30.DescrizioneErrore, SP30.NumeroErroreProcedura)
            Case Else
                Dim SP35 As New SP35(ConnectionTimeOut_internal)
                ' From 3.5.0, SP35 receives SwTestaDirittiEsecuzione after NomeDataBase and
                ' SwDisabled as the last argument.
                SP35.SPFlag1ServizioEnterpriseCreaOModifica350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDFlag1ServizioEnterprise, DescrizioneFlag1ServizioEnterprise, SwDisabled)
                ImpostaValoriDiErrore(SP35.ErroreProcedura, SP35.DescrizioneErrore, SP35.NumeroErroreProcedura)
        End Select
    End Sub
#End Region
#Region " SPFlag1ServizioEnterpriseElimina"
    ' *********************************************************************
    '    Procedure	:	SPFlag1ServizioEnterpriseElimina
    '	Descrizione	:	Elimina un servizio enterprise
    '	Parametri	:	SIDOrganizzazione  Guid
    '              :	SIdFlag1ServizioEnterprise     Guid
    ' *********************************************************************
    Public Sub SPFlag1ServizioEnterpriseElimina(NomeServer As String,
                                                 NomeDataBase As String,
                                                 SwTestaDirittiEsecuzione As Boolean,
                                                 SIDOrganizzazione As Guid,
                                                 SIdFlag1ServizioEnterprise As Guid)
        ' *********************************************************************
        '	Storia delle modifiche
        '    Modifica	Data    Commento
        '	U001	12/02/2004  Creazione
        '  M003  23/08/2007 Controllo sulla Disattivazione
        ' *********************************************************************
        If VersioneRidottaDataBase_internal Is Nothing Then
            ' The version is read only while the cached reduced version is Nothing.
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
            ' The three-part reduction makes 3.5.0.x compare equal to 3.5.0, so it goes to Case
            ' Else.
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If
        ' The two bands match SPFlag1ServizioEnterpriseCreaOModifica, with the split at exactly
        ' 3.5.0.
        Select Case VersioneRidottaDataBase_internal
            Case Is < New Version(3, 5, 0)
                Dim SP30 As New SP30(ConnectionTimeOut_internal)
                ' Every schema below 3.5.0 deletes through SP30 with SIDOrganizzazione and
                ' SIdFlag1ServizioEnterprise only.
                SP30.SPFlag1ServizioEnterpriseElimina(NomeServer, NomeDataBase, SIDOrganizzazione, SIdFlag1ServizioEnterprise)
                ImpostaValoriDiErrore(SP30.ErroreProcedura, SP30.DescrizioneErrore, SP30.NumeroErroreProcedura)
            Case Else
                Dim SP35 As New SP35(ConnectionTimeOut_internal)
                ' SP35 also receives SwTestaDirittiEsecuzione, placed after NomeDataBase.
                SP35.SPFlag1ServizioEnterpriseElimina350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIdFlag1ServizioEnterprise)
                ImpostaValoriDiErrore(SP35.ErroreProcedura, SP35.DescrizioneErrore, SP35.NumeroErroreProcedura)
        End Select
    End Sub
#End Region
#Region " SPFlag2ServizioEnterpriseCreaOModifica"
    ' *********************************************************************
    '	Procedure	:	SPFlag2ServizioEnterpriseCreaOModifica
    '	Descrizione	:	Crea o modifica un servizio Enterprise
    '	Parametri	:	SIDOrganizzazione
    '	          :	DescrizioneFlag2ServizioEnterprise var
    ' *********************************************************************
    Public Sub SPFlag2ServizioEnterpriseCreaOModifica(NomeServer As String,
                                                       NomeDataBase As String,
                                                       SwTestaDirittiEsecuzione As Boolean,
                                                       SIDOrganizzazione As Guid,
                                                       SIDFlag2ServizioEnterprise As Guid,
                                                       DescrizioneFlag2ServizioEnterprise As String,
                                                       SwDisabled As Boolean)
        ' *********************************************************************
        '	Storia delle modifiche
        '    Modifica	Data	 Commento
        '	U001	12/02/2004	Creazione
        '  M002 08/01/2005 Versione 3.0.2 Miglioramento del controllo sull'unique key
        '  M003 23/08/2007 Gestione Utente sistema
        ' *********************************************************************
        If VersioneRidottaDataBase_internal Is Nothing Then
            ' The lookup fills the shared version fields, which the Flag1 and other subs then
            ' reuse without querying again.
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If
        ' The split is the same as for Flag1: below 3.5.0 goes to SP30, and everything else goes
        ' to SP35. No branch uses SP25.
        Select Case VersioneRidottaDataBase_internal
            Case Is < New Version(3, 5, 0)
                Dim SP30 As New SP30(ConnectionTimeOut_internal)
                ' SwTestaDirittiEsecuzione and SwDisabled are not forwarded in this band, so their
                ' values have no effect on schemas below 3.5.0.
                SP30.SPFlag2ServizioEnterpriseCreaOModifica(NomeServer, NomeDataBase, SIDOrganizzazione, SIDFlag2ServizioEnterprise, DescrizioneFlag2ServizioEnterprise)
                ImpostaValoriDiErrore(SP30.ErroreProcedura, SP30.DescrizioneErrore, SP30.NumeroErroreProcedura)
            Case Else
                Dim SP35 As New SP35(ConnectionTimeOut_internal)
                ' SwDisabled is the last argument to the 350 method, after the description.
                SP35.SPFlag2ServizioEnterpriseCreaOModifica350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDFlag2ServizioEnterprise, DescrizioneFlag2ServizioEnterprise, SwDisabled)
                ImpostaValoriDiErrore(SP35.ErroreProcedura, SP35.DescrizioneErrore, SP35.NumeroErroreProcedura)
        End Select
    End Sub
#End Region
#Region " SPFlag2ServizioEnterpriseElimina"
    ' *********************************************************************
    '    Procedure	:	SPFlag2ServizioEnterpriseElimina
    '	Descrizione	:	Elimina un servizio enterprise
    '	Parametri	:	SIDOrganizzazione  Guid
    '              :	SIdFlag2ServizioEnterprise     Guid
    ' *********************************************************************
    Public Sub SPFlag2ServizioEnterpriseElimina(NomeServer As String,
                                                 NomeDataBase As String,
                                                 SwTestaDirittiEsecuzione As Boolean,
                                                 SIDOrganizzazione As Guid,
                                                 SIDFlag2ServizioEnterprise As Guid)
        ' *********************************************************************
        '	Storia delle modifiche
        '    Modifica	Data    Commento
        '	U001	12/02/2004  Creazione
        '  M003  23/08/2007 Controllo sulla Disattivazione
        ' *********************************************************************
        If VersioneRidottaDataBase_internal Is Nothing Then
            ' A version already cached by any earlier call on this instance is used as is.
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
            ' The three-part version keeps the single threshold test below independent of the
            ' Revision.
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If
        ' The split is at 3.5.0: 3.4.x and lower go to SP30, and 3.5.0 and higher go to SP35.
        Select Case VersioneRidottaDataBase_internal
            Case Is < New Version(3, 5, 0)
                Dim SP30 As New SP30(ConnectionTimeOut_internal)
                ' Every schema below 3.5.0 deletes through SP30 with SIDOrganizzazione and
                ' SIDFlag2ServizioEnterprise.
                SP30.SPFlag2ServizioEnterpriseElimina(NomeServer, NomeDataBase, SIDOrganizzazione, SIDFlag2ServizioEnterprise)
                ImpostaValoriDiErrore(SP30.ErroreProcedura, SP30.DescrizioneErrore, SP30.NumeroErroreProcedura)
            Case Else
                Dim SP35 As New SP35(ConnectionTimeOut_internal)
                ' From 3.5.0, SwTestaDirittiEsecuzione is added ahead of the two SIDs.
                SP35.SPFlag2ServizioEnterpriseElimina350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDFlag2ServizioEnterprise)
                ImpostaValoriDiErrore(SP35.ErroreProcedura, SP35.DescrizioneErrore, SP35.NumeroErroreProcedura)
        End Select
    End Sub
#End Region
#End Region
End Class
