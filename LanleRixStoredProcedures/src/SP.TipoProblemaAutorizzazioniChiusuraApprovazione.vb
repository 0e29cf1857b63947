Option Strict Off
Option Explicit On
Imports LanleRix.Utility
Imports System.Data.SqlClient


Partial Public Class SP


#Region "Variabili Private introdotte dalla classe"

#End Region

#Region "Metodi Pubblici"

    ''' <summary>
    ''' Removes a support group's authorization to assign tickets on a level 2 problem type. The Sub
    ''' returns nothing, so the caller learns the outcome only from the error values set at the end.
    ''' </summary>
    Public Sub SPTipoProblema2RimuoviGruppoSupportoAutorizzatoAssegnazione(ByVal Server As String, ByVal DataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal Organizzazione As System.Guid, ByVal TipoProblema1 As System.Guid, ByVal TipoProblema2 As System.Guid, ByVal TipoGruppoSupporto1 As System.Guid, ByVal TipoGruppoSupporto2 As System.Guid, ByVal GruppoSupporto As System.Guid)

        'Si dichiara la classe della stored procedure, facendo riferimento all'ultima compatibilita'
        '--------------------------------------------------------------------------------------------
        If VersioneRidottaDataBase_internal Is Nothing Then
            ' Skipped once the reduced version is set. The server and database of the first call
            ' on this instance therefore decide the version for every later call, even one that
            ' passes other names.
            Me.VersioneCompletaDataBase_internal = VersioneCompletaDatabase(Server, DataBase)
            Me.VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        ' Every version reaches Case Else, so all databases go through SP35. A routine for another
        ' version needs its own Case placed above Case Else.
        Select Case VersioneRidottaDataBase_internal


            Case Else

                ' A fresh SP35 on each call, so no error state from an earlier call carries into
                ' this one.
                Dim cla As New SP35(Me.ConnectionTimeOut_internal)

                ' Every identifier is a Guid, so swapping two of them still compiles. The order
                ' must follow the 350 routine, with the two support group types coming before the
                ' group.
                cla.SPTipoProblema2RimuoviGruppoSupportoAutorizzatoAssegnazione350(Server, DataBase, SwTestaDirittiEsecuzione, Organizzazione, TipoProblema1, TipoProblema2, TipoGruppoSupporto1, TipoGruppoSupporto2, GruppoSupporto)

                ' Copies the routine's outcome onto this instance. The caller must read it after
                ' each call, because nothing is returned here.
                Me.ImpostaValoriDiErrore(cla.ErroreProcedura, cla.DescrizioneErrore, cla.NumeroErroreProcedura)


        End Select

    End Sub

    ''' <summary>
    ''' Level 3 twin of the method above. It takes the third problem type in addition to the first
    ''' two, with all three naming one path through the hierarchy.
    ''' </summary>
    Public Sub SPTipoProblema3RimuoviGruppoSupportoAutorizzatoAssegnazione(ByVal Server As String, ByVal DataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal Organizzazione As System.Guid, ByVal TipoProblema1 As System.Guid, ByVal TipoProblema2 As System.Guid, ByVal TipoProblema3 As System.Guid, ByVal TipoGruppoSupporto1 As System.Guid, ByVal TipoGruppoSupporto2 As System.Guid, ByVal GruppoSupporto As System.Guid)

        'Si dichiara la classe della stored procedure, facendo riferimento all'ultima compatibilita'
        '--------------------------------------------------------------------------------------------
        If VersioneRidottaDataBase_internal Is Nothing Then
            ' Runs only while the reduced version is still Nothing. The arguments of later calls
            ' never change the cached version.
            Me.VersioneCompletaDataBase_internal = VersioneCompletaDatabase(Server, DataBase)
            Me.VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        ' All versions fall to Case Else. The reduced form, without Revision, is what any future
        ' Case must be compared with.
        Select Case VersioneRidottaDataBase_internal


            Case Else

                ' Built per call with the timeout this instance holds at call time.
                Dim cla As New SP35(Me.ConnectionTimeOut_internal)

                ' TipoProblema3 sits after TipoProblema2 and before the support group types. A
                ' shifted Guid compiles but targets another record.
                cla.SPTipoProblema3RimuoviGruppoSupportoAutorizzatoAssegnazione350(Server, DataBase, SwTestaDirittiEsecuzione, Organizzazione, TipoProblema1, TipoProblema2, TipoProblema3, TipoGruppoSupporto1, TipoGruppoSupporto2, GruppoSupporto)

                ' Without this the caller would see the error state of an earlier call instead of
                ' this one.
                Me.ImpostaValoriDiErrore(cla.ErroreProcedura, cla.DescrizioneErrore, cla.NumeroErroreProcedura)


        End Select

    End Sub
#End Region

#Region " STORED PROCEDURES SPECIALI "

#Region " Stored Procedures relative all'Autorizzazione della chiusura dei ticket di livello 1,2 e 3 "

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Crea una nuova autorizzazione alla chiusura per questo gruppo di supporto per questo tipo problema di livello 1
    ''' </summary>
    ''' <param name="SIDOrganizzazione">Id Organizzazione</param>
    ''' <param name="SIDTipoProblema1">Id TipoProblema1</param>
    ''' <param name="SIDTipoGruppoSupporto2">Id TipoGruppoSupporto autorizzato</param>
    ''' <param name="SIDGruppoSupporto">Id GruppoSupporto autorizzato</param>
    ''' -----------------------------------------------------------------------------
    Public Sub SPTipoProblema1AggiungiGruppoSupportoAutorizzatoChiusura(ByVal NomeServer As String, _
                                                                    ByVal NomeDataBase As String, _
                                                                    ByVal SwTestaDirittiEsecuzione As Boolean, _
                                                                    ByVal SIDOrganizzazione As System.Guid, _
                                                                    ByVal SIDTipoProblema1 As System.Guid, _
                                                                    ByVal SIDTipoGruppoSupporto1 As System.Guid, _
                                                                    ByVal SIDTipoGruppoSupporto2 As System.Guid, _
                                                                    ByVal SIDGruppoSupporto As System.Guid)


        'Si dichiara la classe della stored procedure, facendo riferimento all'ultima compatibilita'
        '--------------------------------------------------------------------------------------------
        If VersioneRidottaDataBase_internal Is Nothing Then
            ' The version is looked up from NomeServer and NomeDataBase only if no earlier call on
            ' this instance has done so.
            Me.VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
            ' Keeps Major, Minor and Build only. Two databases differing only in Revision are
            ' treated alike.
            Me.VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        ' Any reduced version lands in Case Else.
        Select Case VersioneRidottaDataBase_internal


            Case Else

                ' A new instance each time, so its error fields start from the state SP35 gives
                ' them on construction.
                Dim cla As New SP35(Me.ConnectionTimeOut_internal)

                ' Level 1 close authorization takes one problem type. The support group type pair
                ' and the group follow in the same order as the parameters.
                cla.SPTipoProblema1AggiungiGruppoSupportoAutorizzatoChiusura350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDTipoProblema1, SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, SIDGruppoSupporto)

                ' Passes on the error flag, description and number. The caller checks them to tell
                ' whether the authorization was created.
                Me.ImpostaValoriDiErrore(cla.ErroreProcedura, cla.DescrizioneErrore, cla.NumeroErroreProcedura)


        End Select


    End Sub

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Crea una nuova autorizzazione alla chiusura per questo gruppo di supporto per questo tipo problema di livello 2
    ''' </summary>
    ''' <param name="SIDOrganizzazione">Id Organizzazione</param>
    ''' <param name="SIDTipoProblema1">Id TipoProblema1</param>
    ''' <param name="SIDTipoProblema2">Id TipoProblema2</param>
    ''' <param name="SIDTipoGruppoSupporto2">Id TipoGruppoSupporto autorizzato</param>
    ''' <param name="SIDGruppoSupporto">Id GruppoSupporto autorizzato</param>
    ''' -----------------------------------------------------------------------------
    Public Sub SPTipoProblema2AggiungiGruppoSupportoAutorizzatoChiusura(ByVal NomeServer As String, _
                                                                    ByVal NomeDataBase As String, _
                                                                    ByVal SwTestaDirittiEsecuzione As Boolean, _
                                                                    ByVal SIDOrganizzazione As System.Guid, _
                                                                    ByVal SIDTipoProblema1 As System.Guid, _
                                                                    ByVal SIDTipoProblema2 As System.Guid, _
                                                                    ByVal SIDTipoGruppoSupporto1 As System.Guid, _
                                                                    ByVal SIDTipoGruppoSupporto2 As System.Guid, _
                                                                    ByVal SIDGruppoSupporto As System.Guid)


        'Si dichiara la classe della stored procedure, facendo riferimento all'ultima compatibilita'
        '--------------------------------------------------------------------------------------------
        If VersioneRidottaDataBase_internal Is Nothing Then
            ' Reuses the cached version when present. Otherwise this call's server and database
            ' fix it for the instance.
            Me.VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
            Me.VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        ' Case Else covers every version.
        Select Case VersioneRidottaDataBase_internal


            Case Else

                ' Gets the timeout current on this instance.
                Dim cla As New SP35(Me.ConnectionTimeOut_internal)

                ' Level 2 adds SIDTipoProblema2 right after SIDTipoProblema1. The remaining Guids
                ' keep the level 1 order.
                cla.SPTipoProblema2AggiungiGruppoSupportoAutorizzatoChiusura350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDTipoProblema1, SIDTipoProblema2, SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, SIDGruppoSupporto)

                ' The only channel for the outcome. Read it before the next call on this instance
                ' replaces it.
                Me.ImpostaValoriDiErrore(cla.ErroreProcedura, cla.DescrizioneErrore, cla.NumeroErroreProcedura)


        End Select


    End Sub


    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Crea una nuova autorizzazione alla chiusura per questo gruppo di supporto per questo tipo problema di livello 3
    ''' </summary>
    ''' <param name="SIDOrganizzazione">Id Organizzazione</param>
    ''' <param name="SIDTipoProblema1">Id TipoProblema1</param>
    ''' <param name="SIDTipoProblema2">Id TipoProblema2</param>
    ''' <param name="SIDTipoProblema3">Id TipoProblema3</param>
    ''' <param name="SIDTipoGruppoSupporto2">Id TipoGruppoSupporto autorizzato</param>
    ''' <param name="SIDGruppoSupporto">Id GruppoSupporto autorizzato</param>
    ''' -----------------------------------------------------------------------------
    Public Sub SPTipoProblema3AggiungiGruppoSupportoAutorizzatoChiusura(ByVal NomeServer As String, _
                                                                    ByVal NomeDataBase As String, _
                                                                    ByVal SwTestaDirittiEsecuzione As Boolean, _
                                                                    ByVal SIDOrganizzazione As System.Guid, _
                                                                    ByVal SIDTipoProblema1 As System.Guid, _
                                                                    ByVal SIDTipoProblema2 As System.Guid, _
                                                                    ByVal SIDTipoProblema3 As System.Guid, _
                                                                    ByVal SIDTipoGruppoSupporto1 As System.Guid, _
                                                                    ByVal SIDTipoGruppoSupporto2 As System.Guid, _
                                                                    ByVal SIDGruppoSupporto As System.Guid)


        'Si dichiara la classe della stored procedure, facendo riferimento all'ultima compatibilita'
        '--------------------------------------------------------------------------------------------
        If VersioneRidottaDataBase_internal Is Nothing Then
            ' The first call on the instance pays for the version lookup; later ones skip it.
            Me.VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
            Me.VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        ' Case Else is reached for any version.
        Select Case VersioneRidottaDataBase_internal


            Case Else

                ' Created here so that each call's error state belongs to that call alone.
                Dim cla As New SP35(Me.ConnectionTimeOut_internal)

                ' Three problem types come first, in level order, and then the two support group
                ' types and the group.
                cla.SPTipoProblema3AggiungiGruppoSupportoAutorizzatoChiusura350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3, SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, SIDGruppoSupporto)

                ' Sets this instance's error values from the level 3 close routine.
                Me.ImpostaValoriDiErrore(cla.ErroreProcedura, cla.DescrizioneErrore, cla.NumeroErroreProcedura)


        End Select


    End Sub
    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Elimina l'autorizzazione alla chiusura per questo gruppo di supporto per questo tipo problema di livello 1
    ''' </summary>
    ''' <param name="SIDOrganizzazione">Id Organizzazione</param>
    ''' <param name="SIDTipoProblema1">Id TipoProblema1</param>
    ''' <param name="SIDTipoGruppoSupporto2">Id TipoGruppoSupporto autorizzato</param>
    ''' <param name="SIDGruppoSupporto">Id GruppoSupporto autorizzato</param>
    ''' -----------------------------------------------------------------------------
    Public Sub SPTipoProblema1RimuoviGruppoSupportoAutorizzatoChiusura(ByVal NomeServer As String, _
                                                                    ByVal NomeDataBase As String, _
                                                                    ByVal SwTestaDirittiEsecuzione As Boolean, _
                                                                    ByVal SIDOrganizzazione As System.Guid, _
                                                                    ByVal SIDTipoProblema1 As System.Guid, _
                                                                    ByVal SIDTipoGruppoSupporto1 As System.Guid, _
                                                                    ByVal SIDTipoGruppoSupporto2 As System.Guid, _
                                                                    ByVal SIDGruppoSupporto As System.Guid)

        'Si dichiara la classe della stored procedure, facendo riferimento all'ultima compatibilita'
        '--------------------------------------------------------------------------------------------
        If VersioneRidottaDataBase_internal Is Nothing Then
            ' Version lookup only if none is cached yet.
            Me.VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
            Me.VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        ' Every version takes Case Else.
        Select Case VersioneRidottaDataBase_internal


            Case Else

                ' New SP35 per call.
                Dim cla As New SP35(Me.ConnectionTimeOut_internal)

                ' Same argument list as the matching add method. A removal must name the same
                ' group and group types that the authorization was created with.
                cla.SPTipoProblema1RimuoviGruppoSupportoAutorizzatoChiusura350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDTipoProblema1, SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, SIDGruppoSupporto)

                ' The caller learns from these values whether the removal ran without error.
                Me.ImpostaValoriDiErrore(cla.ErroreProcedura, cla.DescrizioneErrore, cla.NumeroErroreProcedura)


        End Select


    End Sub

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Elimina l'autorizzazione alla chiusura per questo gruppo di supporto per questo tipo problema di livello 2
    ''' </summary>
    ''' <param name="SIDOrganizzazione">Id Organizzazione</param>
    ''' <param name="SIDTipoProblema1">Id TipoProblema1</param>
    ''' <param name="SIDTipoProblema2">Id TipoProblema2</param>
    ''' <param name="SIDTipoGruppoSupporto2">Id TipoGruppoSupporto autorizzato</param>
    ''' <param name="SIDGruppoSupporto">Id GruppoSupporto autorizzato</param>
    ''' -----------------------------------------------------------------------------
    Public Sub SPTipoProblema2RimuoviGruppoSupportoAutorizzatoChiusura(ByVal NomeServer As String, _
                                                                    ByVal NomeDataBase As String, _
                                                                    ByVal SwTestaDirittiEsecuzione As Boolean, _
                                                                    ByVal SIDOrganizzazione As System.Guid, _
                                                                    ByVal SIDTipoProblema1 As System.Guid, _
                                                                    ByVal SIDTipoProblema2 As System.Guid, _
                                                                    ByVal SIDTipoGruppoSupporto1 As System.Guid, _
                                                                    ByVal SIDTipoGruppoSupporto2 As System.Guid, _
                                                                    ByVal SIDGruppoSupporto As System.Guid)

        'Si dichiara la classe della stored procedure, facendo riferimento all'ultima compatibilita'
        '--------------------------------------------------------------------------------------------
        If VersioneRidottaDataBase_internal Is Nothing Then
            ' Filled once; later calls keep the first result.
            Me.VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
            Me.VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        ' All versions reach Case Else.
        Select Case VersioneRidottaDataBase_internal


            Case Else

                ' Fresh routine object with the current timeout.
                Dim cla As New SP35(Me.ConnectionTimeOut_internal)

                ' Level 2 removal mirrors the level 2 add, with both problem types before the
                ' support group types.
                cla.SPTipoProblema2RimuoviGruppoSupportoAutorizzatoChiusura350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDTipoProblema1, SIDTipoProblema2, SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, SIDGruppoSupporto)

                ' Hands the removal outcome to this instance.
                Me.ImpostaValoriDiErrore(cla.ErroreProcedura, cla.DescrizioneErrore, cla.NumeroErroreProcedura)


        End Select


    End Sub
    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Elimina l'autorizzazione alla chiusura per questo gruppo di supporto per questo tipo problema di livello 3
    ''' </summary>
    ''' <param name="SIDOrganizzazione">Id Organizzazione</param>
    ''' <param name="SIDTipoProblema1">Id TipoProblema1</param>
    ''' <param name="SIDTipoProblema2">Id TipoProblema2</param>
    ''' <param name="SIDTipoProblema3">Id TipoProblema3</param>
    ''' <param name="SIDTipoGruppoSupporto2">Id TipoGruppoSupporto autorizzato</param>
    ''' <param name="SIDGruppoSupporto">Id GruppoSupporto autorizzato</param>
    ''' -----------------------------------------------------------------------------
    Public Sub SPTipoProblema3RimuoviGruppoSupportoAutorizzatoChiusura(ByVal NomeServer As String, _
                                                                    ByVal NomeDataBase As String, _
                                                                    ByVal SwTestaDirittiEsecuzione As Boolean, _
                                                                    ByVal SIDOrganizzazione As System.Guid, _
                                                                    ByVal SIDTipoProblema1 As System.Guid, _
                                                                    ByVal SIDTipoProblema2 As System.Guid, _
                                                                    ByVal SIDTipoProblema3 As System.Guid, _
                                                                    ByVal SIDTipoGruppoSupporto1 As System.Guid, _
                                                                    ByVal SIDTipoGruppoSupporto2 As System.Guid, _
                                                                    ByVal SIDGruppoSupporto As System.Guid)

        'Si dichiara la classe della stored procedure, facendo riferimento all'ultima compatibilita'
        '--------------------------------------------------------------------------------------------
        If VersioneRidottaDataBase_internal Is Nothing Then
            ' Skipped when a version is already cached.
            Me.VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
            Me.VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        ' Case Else handles every version.
        Select Case VersioneRidottaDataBase_internal


            Case Else

                ' Constructed per call.
                Dim cla As New SP35(Me.ConnectionTimeOut_internal)

                ' Three problem types, then the two group types, then the group. All are Guids, so
                ' the compiler does not catch a misplaced one.
                cla.SPTipoProblema3RimuoviGruppoSupportoAutorizzatoChiusura350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3, SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, SIDGruppoSupporto)

                ' The error values from the level 3 removal replace those exposed by this
                ' instance.
                Me.ImpostaValoriDiErrore(cla.ErroreProcedura, cla.DescrizioneErrore, cla.NumeroErroreProcedura)


        End Select


    End Sub
#End Region

#Region " Stored Procedures relative all'Autorizzazione della approvazione dei ticket di livello 1,2 e 3 "

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Crea una nuova autorizzazione alla approvazione per questo gruppo di supporto per questo tipo problema di livello 1
    ''' </summary>
    ''' <param name="SIDOrganizzazione">Id Organizzazione</param>
    ''' <param name="SIDTipoProblema1">Id TipoProblema1</param>
    ''' <param name="SIDTipoGruppoSupporto2">Id TipoGruppoSupporto autorizzato</param>
    ''' <param name="SIDGruppoSupporto">Id GruppoSupporto autorizzato</param>
    ''' -----------------------------------------------------------------------------
    Public Sub SPTipoProblema1AggiungiGruppoSupportoAutorizzatoApprovazione(ByVal NomeServer As String, _
                                                                    ByVal NomeDataBase As String, _
                                                                    ByVal SwTestaDirittiEsecuzione As Boolean, _
                                                                    ByVal SIDOrganizzazione As System.Guid, _
                                                                    ByVal SIDTipoProblema1 As System.Guid, _
                                                                    ByVal SIDTipoGruppoSupporto1 As System.Guid, _
                                                                    ByVal SIDTipoGruppoSupporto2 As System.Guid, _
                                                                    ByVal SIDGruppoSupporto As System.Guid)


        'Si dichiara la classe della stored procedure, facendo riferimento all'ultima compatibilita'
        '--------------------------------------------------------------------------------------------
        If VersioneRidottaDataBase_internal Is Nothing Then
            ' Cached after the first successful lookup.
            Me.VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
            Me.VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        ' Any version falls to Case Else.
        Select Case VersioneRidottaDataBase_internal


            Case Else

                ' New SP35 per call, built with the timeout current on this instance.
                Dim cla As New SP35(Me.ConnectionTimeOut_internal)

                ' Approval at level 1 has the same shape as closing at level 1, but it goes to the
                ' approval routine. Mixing the two names would change the permission granted.
                cla.SPTipoProblema1AggiungiGruppoSupportoAutorizzatoApprovazione350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDTipoProblema1, SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, SIDGruppoSupporto)

                ' Outcome of the approval grant, read by the caller afterwards.
                Me.ImpostaValoriDiErrore(cla.ErroreProcedura, cla.DescrizioneErrore, cla.NumeroErroreProcedura)


        End Select

    End Sub

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Crea una nuova autorizzazione alla approvazione per questo gruppo di supporto per questo tipo problema di livello 2
    ''' </summary>
    ''' <param name="SIDOrganizzazione">Id Organizzazione</param>
    ''' <param name="SIDTipoProblema1">Id TipoProblema1</param>
    ''' <param name="SIDTipoProblema2">Id TipoProblema2</param>
    ''' <param name="SIDTipoGruppoSupporto2">Id TipoGruppoSupporto autorizzato</param>
    ''' <param name="SIDGruppoSupporto">Id GruppoSupporto autorizzato</param>
    ''' -----------------------------------------------------------------------------
    Public Sub SPTipoProblema2AggiungiGruppoSupportoAutorizzatoApprovazione(ByVal NomeServer As String, _
                                                                    ByVal NomeDataBase As String, _
                                                                    ByVal SwTestaDirittiEsecuzione As Boolean, _
                                                                    ByVal SIDOrganizzazione As System.Guid, _
                                                                    ByVal SIDTipoProblema1 As System.Guid, _
                                                                    ByVal SIDTipoProblema2 As System.Guid, _
                                                                    ByVal SIDTipoGruppoSupporto1 As System.Guid, _
                                                                    ByVal SIDTipoGruppoSupporto2 As System.Guid, _
                                                                    ByVal SIDGruppoSupporto As System.Guid)


        'Si dichiara la classe della stored procedure, facendo riferimento all'ultima compatibilita'
        '--------------------------------------------------------------------------------------------
        If VersioneRidottaDataBase_internal Is Nothing Then
            ' Version read only if no earlier call set it.
            Me.VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
            Me.VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        ' Every version goes to Case Else.
        Select Case VersioneRidottaDataBase_internal


            Case Else

                ' Fresh per call.
                Dim cla As New SP35(Me.ConnectionTimeOut_internal)

                ' SIDTipoProblema2 follows SIDTipoProblema1. Group types and group keep their
                ' usual order.
                cla.SPTipoProblema2AggiungiGruppoSupportoAutorizzatoApprovazione350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDTipoProblema1, SIDTipoProblema2, SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, SIDGruppoSupporto)

                ' Reports the level 2 approval grant.
                Me.ImpostaValoriDiErrore(cla.ErroreProcedura, cla.DescrizioneErrore, cla.NumeroErroreProcedura)


        End Select


    End Sub


    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Crea una nuova autorizzazione alla approvazione per questo gruppo di supporto per questo tipo problema di livello 3
    ''' </summary>
    ''' <param name="SIDOrganizzazione">Id Organizzazione</param>
    ''' <param name="SIDTipoProblema1">Id TipoProblema1</param>
    ''' <param name="SIDTipoProblema2">Id TipoProblema2</param>
    ''' <param name="SIDTipoProblema3">Id TipoProblema3</param>
    ''' <param name="SIDTipoGruppoSupporto2">Id TipoGruppoSupporto autorizzato</param>
    ''' <param name="SIDGruppoSupporto">Id GruppoSupporto autorizzato</param>
    ''' -----------------------------------------------------------------------------
    Public Sub SPTipoProblema3AggiungiGruppoSupportoAutorizzatoApprovazione(ByVal NomeServer As String, _
                                                                    ByVal NomeDataBase As String, _
                                                                    ByVal SwTestaDirittiEsecuzione As Boolean, _
                                                                    ByVal SIDOrganizzazione As System.Guid, _
                                                                    ByVal SIDTipoProblema1 As System.Guid, _
                                                                    ByVal SIDTipoProblema2 As System.Guid, _
                                                                    ByVal SIDTipoProblema3 As System.Guid, _
                                                                    ByVal SIDTipoGruppoSupporto1 As System.Guid, _
                                                                    ByVal SIDTipoGruppoSupporto2 As System.Guid, _
                                                                    ByVal SIDGruppoSupporto As System.Guid)


        'Si dichiara la classe della stored procedure, facendo riferimento all'ultima compatibilita'
        '--------------------------------------------------------------------------------------------
        If VersioneRidottaDataBase_internal Is Nothing Then
            ' The first call's server and database fix the version.
            Me.VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
            Me.VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        ' Case Else for all versions.
        Select Case VersioneRidottaDataBase_internal


            Case Else

                ' Built with the current timeout.
                Dim cla As New SP35(Me.ConnectionTimeOut_internal)

                ' Level 3 approval: three problem types, then the group pair and the group.
                cla.SPTipoProblema3AggiungiGruppoSupportoAutorizzatoApprovazione350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3, SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, SIDGruppoSupporto)

                ' Error values of this call are copied to the instance.
                Me.ImpostaValoriDiErrore(cla.ErroreProcedura, cla.DescrizioneErrore, cla.NumeroErroreProcedura)


        End Select


    End Sub
    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Elimina l'autorizzazione alla approvazione per questo gruppo di supporto per questo tipo problema di livello 1
    ''' </summary>
    ''' <param name="SIDOrganizzazione">Id Organizzazione</param>
    ''' <param name="SIDTipoProblema1">Id TipoProblema1</param>
    ''' <param name="SIDTipoGruppoSupporto2">Id TipoGruppoSupporto autorizzato</param>
    ''' <param name="SIDGruppoSupporto">Id GruppoSupporto autorizzato</param>
    ''' -----------------------------------------------------------------------------
    Public Sub SPTipoProblema1RimuoviGruppoSupportoAutorizzatoApprovazione(ByVal NomeServer As String, _
                                                                    ByVal NomeDataBase As String, _
                                                                    ByVal SwTestaDirittiEsecuzione As Boolean, _
                                                                    ByVal SIDOrganizzazione As System.Guid, _
                                                                    ByVal SIDTipoProblema1 As System.Guid, _
                                                                    ByVal SIDTipoGruppoSupporto1 As System.Guid, _
                                                                    ByVal SIDTipoGruppoSupporto2 As System.Guid, _
                                                                    ByVal SIDGruppoSupporto As System.Guid)

        'Si dichiara la classe della stored procedure, facendo riferimento all'ultima compatibilita'
        '--------------------------------------------------------------------------------------------
        If VersioneRidottaDataBase_internal Is Nothing Then
            ' Lookup skipped when cached.
            Me.VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
            Me.VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        ' Case Else catches every version.
        Select Case VersioneRidottaDataBase_internal


            Case Else

                ' A new routine object each time.
                Dim cla As New SP35(Me.ConnectionTimeOut_internal)

                ' Must name the same group and group types used when the approval was granted.
                cla.SPTipoProblema1RimuoviGruppoSupportoAutorizzatoApprovazione350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDTipoProblema1, SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, SIDGruppoSupporto)

                ' Tells the caller whether the approval removal raised an error.
                Me.ImpostaValoriDiErrore(cla.ErroreProcedura, cla.DescrizioneErrore, cla.NumeroErroreProcedura)


        End Select


    End Sub

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Elimina l'autorizzazione alla approvazione per questo gruppo di supporto per questo tipo problema di livello 2
    ''' </summary>
    ''' <param name="SIDOrganizzazione">Id Organizzazione</param>
    ''' <param name="SIDTipoProblema1">Id TipoProblema1</param>
    ''' <param name="SIDTipoProblema2">Id TipoProblema2</param>
    ''' <param name="SIDTipoGruppoSupporto2">Id TipoGruppoSupporto autorizzato</param>
    ''' <param name="SIDGruppoSupporto">Id GruppoSupporto autorizzato</param>
    ''' -----------------------------------------------------------------------------
    Public Sub SPTipoProblema2RimuoviGruppoSupportoAutorizzatoApprovazione(ByVal NomeServer As String, _
                                                                    ByVal NomeDataBase As String, _
                                                                    ByVal SwTestaDirittiEsecuzione As Boolean, _
                                                                    ByVal SIDOrganizzazione As System.Guid, _
                                                                    ByVal SIDTipoProblema1 As System.Guid, _
                                                                    ByVal SIDTipoProblema2 As System.Guid, _
                                                                    ByVal SIDTipoGruppoSupporto1 As System.Guid, _
                                                                    ByVal SIDTipoGruppoSupporto2 As System.Guid, _
                                                                    ByVal SIDGruppoSupporto As System.Guid)

        'Si dichiara la classe della stored procedure, facendo riferimento all'ultima compatibilita'
        '--------------------------------------------------------------------------------------------
        If VersioneRidottaDataBase_internal Is Nothing Then
            ' Cached version reused when present.
            Me.VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
            Me.VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        ' All versions go to Case Else.
        Select Case VersioneRidottaDataBase_internal


            Case Else

                ' New SP35 each call.
                Dim cla As New SP35(Me.ConnectionTimeOut_internal)

                ' Level 2 approval removal, with the same order as the level 2 approval grant.
                cla.SPTipoProblema2RimuoviGruppoSupportoAutorizzatoApprovazione350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDTipoProblema1, SIDTipoProblema2, SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, SIDGruppoSupporto)

                ' Outcome copied to this instance.
                Me.ImpostaValoriDiErrore(cla.ErroreProcedura, cla.DescrizioneErrore, cla.NumeroErroreProcedura)


        End Select


    End Sub
    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Elimina l'autorizzazione alla approvazione per questo gruppo di supporto per questo tipo problema di livello 3
    ''' </summary>
    ''' <param name="SIDOrganizzazione">Id Organizzazione</param>
    ''' <param name="SIDTipoProblema1">Id TipoProblema1</param>
    ''' <param name="SIDTipoProblema2">Id TipoProblema2</param>
    ''' <param name="SIDTipoProblema3">Id TipoProblema3</param>
    ''' <param name="SIDTipoGruppoSupporto2">Id TipoGruppoSupporto autorizzato</param>
    ''' <param name="SIDGruppoSupporto">Id GruppoSupporto autorizzato</param>
    ''' -----------------------------------------------------------------------------
    Public Sub SPTipoProblema3RimuoviGruppoSupportoAutorizzatoApprovazione(ByVal NomeServer As String, _
                                                                    ByVal NomeDataBase As String, _
                                                                    ByVal SwTestaDirittiEsecuzione As Boolean, _
                                                                    ByVal SIDOrganizzazione As System.Guid, _
                                                                    ByVal SIDTipoProblema1 As System.Guid, _
                                                                    ByVal SIDTipoProblema2 As System.Guid, _
                                                                    ByVal SIDTipoProblema3 As System.Guid, _
                                                                    ByVal SIDTipoGruppoSupporto1 As System.Guid, _
                                                                    ByVal SIDTipoGruppoSupporto2 As System.Guid, _
                                                                    ByVal SIDGruppoSupporto As System.Guid)

        'Si dichiara la classe della stored procedure, facendo riferimento all'ultima compatibilita'
        '--------------------------------------------------------------------------------------------
        If VersioneRidottaDataBase_internal Is Nothing Then
            ' Filled only on the first call.
            Me.VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
            Me.VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        ' Case Else covers every version.
        Select Case VersioneRidottaDataBase_internal


            Case Else

                ' Per-call instance.
                Dim cla As New SP35(Me.ConnectionTimeOut_internal)

                ' Three problem types lead, then the group types and the group.
                cla.SPTipoProblema3RimuoviGruppoSupportoAutorizzatoApprovazione350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3, SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, SIDGruppoSupporto)

                ' Error state of the level 3 approval removal.
                Me.ImpostaValoriDiErrore(cla.ErroreProcedura, cla.DescrizioneErrore, cla.NumeroErroreProcedura)


        End Select


    End Sub

#End Region

#Region " Stored Procedures relative ai Contratti  "

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Crea una nuova autorizzazione ad utilizzare un nuovo fornitore e contratto per questo tipo problema di livello 1
    ''' </summary>
    ''' <param name="Organizzazione">Id Organizzazione</param>
    ''' <param name="TipoProblema1">Id TipoProblema1</param>
    ''' <param name="Fornitore">Id Fornitore da autorizzare</param>
    ''' <param name="Contratto">Id Contratto da autorizzare</param>
    ''' -----------------------------------------------------------------------------
    Public Sub SPTipoProblema1AggiungiFornitoreContrattoAutorizzato(ByVal Server As String, ByVal DataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal Organizzazione As System.Guid, ByVal TipoProblema1 As System.Guid, ByVal Fornitore As System.Guid, ByVal Contratto As System.Guid)

        'Si dichiara la classe della stored procedure, facendo riferimento all'ultima compatibilita'
        '--------------------------------------------------------------------------------------------
        If VersioneRidottaDataBase_internal Is Nothing Then
            ' The version is looked up from Server and DataBase only when none is cached.
            Me.VersioneCompletaDataBase_internal = VersioneCompletaDatabase(Server, DataBase)
            Me.VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        ' Every version takes Case Else.
        Select Case VersioneRidottaDataBase_internal


            Case Else

                ' A new routine object with the timeout held now.
                Dim cla As New SP35(Me.ConnectionTimeOut_internal)

                ' The supplier comes before the contract. Both are Guids, so swapping them still
                ' compiles but authorizes another pair.
                cla.SPTipoProblema1AggiungiFornitoreContrattoAutorizzato350(Server, DataBase, SwTestaDirittiEsecuzione, Organizzazione, TipoProblema1, Fornitore, Contratto)

                ' Outcome of granting the supplier and contract pair.
                Me.ImpostaValoriDiErrore(cla.ErroreProcedura, cla.DescrizioneErrore, cla.NumeroErroreProcedura)


        End Select


    End Sub

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Crea una nuova autorizzazione ad utilizzare un nuovo fornitore e contratto per questo tipo problema di livello 2
    ''' </summary>
    ''' <param name="Organizzazione">Id Organizzazione</param>
    ''' <param name="TipoProblema1">Id TipoProblema1</param>
    ''' <param name="TipoProblema2">Id TipoProblema2</param>
    ''' <param name="Fornitore">Id Fornitore da autorizzare</param>
    ''' <param name="Contratto">Id Contratto da autorizzare</param>
    ''' -----------------------------------------------------------------------------
    Public Sub SPTipoProblema2AggiungiFornitoreContrattoAutorizzato(ByVal Server As String, ByVal DataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal Organizzazione As System.Guid, ByVal TipoProblema1 As System.Guid, ByVal TipoProblema2 As System.Guid, ByVal Fornitore As System.Guid, ByVal Contratto As System.Guid)

        'Si dichiara la classe della stored procedure, facendo riferimento all'ultima compatibilita'
        '--------------------------------------------------------------------------------------------
        If VersioneRidottaDataBase_internal Is Nothing Then
            ' Reuses the cached version when set.
            Me.VersioneCompletaDataBase_internal = VersioneCompletaDatabase(Server, DataBase)
            Me.VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        ' Case Else for all versions.
        Select Case VersioneRidottaDataBase_internal


            Case Else

                ' Fresh SP35 per call.
                Dim cla As New SP35(Me.ConnectionTimeOut_internal)

                ' Both problem types, then supplier, then contract.
                cla.SPTipoProblema2AggiungiFornitoreContrattoAutorizzato350(Server, DataBase, SwTestaDirittiEsecuzione, Organizzazione, TipoProblema1, TipoProblema2, Fornitore, Contratto)

                ' Reports the level 2 contract grant.
                Me.ImpostaValoriDiErrore(cla.ErroreProcedura, cla.DescrizioneErrore, cla.NumeroErroreProcedura)


        End Select


    End Sub

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Crea una nuova autorizzazione ad utilizzare un nuovo fornitore e contratto per questo tipo problema di livello 3
    ''' </summary>
    ''' <param name="Organizzazione">Id Organizzazione</param>
    ''' <param name="TipoProblema1">Id TipoProblema1</param>
    ''' <param name="TipoProblema2">Id TipoProblema2</param>
    ''' <param name="TipoProblema3">Id TipoProblema3</param>
    ''' <param name="Fornitore">Id Fornitore da autorizzare</param>
    ''' <param name="Contratto">Id Contratto da autorizzare</param>
    ''' -----------------------------------------------------------------------------
    Public Sub SPTipoProblema3AggiungiFornitoreContrattoAutorizzato(ByVal Server As String, ByVal DataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal Organizzazione As System.Guid, ByVal TipoProblema1 As System.Guid, ByVal TipoProblema2 As System.Guid, ByVal TipoProblema3 As System.Guid, ByVal Fornitore As System.Guid, ByVal Contratto As System.Guid)

        'Si dichiara la classe della stored procedure, facendo riferimento all'ultima compatibilita'
        '--------------------------------------------------------------------------------------------
        If VersioneRidottaDataBase_internal Is Nothing Then
            ' Lookup happens only on the first call.
            Me.VersioneCompletaDataBase_internal = VersioneCompletaDatabase(Server, DataBase)
            Me.VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        ' Any version reaches Case Else.
        Select Case VersioneRidottaDataBase_internal


            Case Else

                ' Built per call.
                Dim cla As New SP35(Me.ConnectionTimeOut_internal)

                ' Three problem types, then supplier and contract, in that order.
                cla.SPTipoProblema3AggiungiFornitoreContrattoAutorizzato350(Server, DataBase, SwTestaDirittiEsecuzione, Organizzazione, TipoProblema1, TipoProblema2, TipoProblema3, Fornitore, Contratto)

                ' Error values of the level 3 contract grant.
                Me.ImpostaValoriDiErrore(cla.ErroreProcedura, cla.DescrizioneErrore, cla.NumeroErroreProcedura)


        End Select


    End Sub
    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Rimuovi l'autorizzazione ad utilizzare questo fornitore e contratto per questo tipo problema di livello 1
    ''' </summary>
    ''' <param name="Organizzazione">Id Organizzazione</param>
    ''' <param name="TipoProblema1">Id TipoProblema1</param>
    ''' <param name="Fornitore">Id Fornitore da autorizzare</param>
    ''' <param name="Contratto">Id Contratto da autorizzare</param>
    ''' -----------------------------------------------------------------------------
    Public Sub SPTipoProblema1RimuoviFornitoreContrattoAutorizzato(ByVal Server As String, ByVal DataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal Organizzazione As System.Guid, ByVal TipoProblema1 As System.Guid, ByVal Fornitore As System.Guid, ByVal Contratto As System.Guid)

        'Si dichiara la classe della stored procedure, facendo riferimento all'ultima compatibilita'
        '--------------------------------------------------------------------------------------------
        If VersioneRidottaDataBase_internal Is Nothing Then
            ' Cached after the first call.
            Me.VersioneCompletaDataBase_internal = VersioneCompletaDatabase(Server, DataBase)
            Me.VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        ' All versions take Case Else.
        Select Case VersioneRidottaDataBase_internal


            Case Else

                ' New instance per call.
                Dim cla As New SP35(Me.ConnectionTimeOut_internal)

                ' Removes the pair matching this supplier and contract. They must be the same pair
                ' that was granted.
                cla.SPTipoProblema1RimuoviFornitoreContrattoAutorizzato350(Server, DataBase, SwTestaDirittiEsecuzione, Organizzazione, TipoProblema1, Fornitore, Contratto)

                ' Tells the caller whether the removal succeeded.
                Me.ImpostaValoriDiErrore(cla.ErroreProcedura, cla.DescrizioneErrore, cla.NumeroErroreProcedura)


        End Select


    End Sub

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Rimuovi l'autorizzazione ad utilizzare questo fornitore e contratto per questo tipo problema di livello 2
    ''' </summary>
    ''' <param name="Organizzazione">Id Organizzazione</param>
    ''' <param name="TipoProblema1">Id TipoProblema1</param>
    ''' <param name="TipoProblema2">Id TipoProblema2</param>
    ''' <param name="Fornitore">Id Fornitore da autorizzare</param>
    ''' <param name="Contratto">Id Contratto da autorizzare</param>
    ''' -----------------------------------------------------------------------------
    Public Sub SPTipoProblema2RimuoviFornitoreContrattoAutorizzato(ByVal Server As String, ByVal DataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal Organizzazione As System.Guid, ByVal TipoProblema1 As System.Guid, ByVal TipoProblema2 As System.Guid, ByVal Fornitore As System.Guid, ByVal Contratto As System.Guid)

        'Si dichiara la classe della stored procedure, facendo riferimento all'ultima compatibilita'
        '--------------------------------------------------------------------------------------------
        If VersioneRidottaDataBase_internal Is Nothing Then
            ' Version lookup skipped once cached.
            Me.VersioneCompletaDataBase_internal = VersioneCompletaDatabase(Server, DataBase)
            Me.VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        ' Case Else covers every version.
        Select Case VersioneRidottaDataBase_internal


            Case Else

                ' Fresh routine object.
                Dim cla As New SP35(Me.ConnectionTimeOut_internal)

                ' Level 2: both problem types before supplier and contract.
                cla.SPTipoProblema2RimuoviFornitoreContrattoAutorizzato350(Server, DataBase, SwTestaDirittiEsecuzione, Organizzazione, TipoProblema1, TipoProblema2, Fornitore, Contratto)

                ' Outcome of the level 2 contract removal.
                Me.ImpostaValoriDiErrore(cla.ErroreProcedura, cla.DescrizioneErrore, cla.NumeroErroreProcedura)


        End Select


    End Sub
    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Rimuovi l'autorizzazione ad utilizzare questo fornitore e contratto per questo tipo problema di livello 3
    ''' </summary>
    ''' <param name="Organizzazione">Id Organizzazione</param>
    ''' <param name="TipoProblema1">Id TipoProblema1</param>
    ''' <param name="TipoProblema2">Id TipoProblema2</param>
    ''' <param name="TipoProblema3">Id TipoProblema3</param>
    ''' <param name="Fornitore">Id Fornitore da autorizzare</param>
    ''' <param name="Contratto">Id Contratto da autorizzare</param>
    ''' -----------------------------------------------------------------------------
    Public Sub SPTipoProblema3RimuoviFornitoreContrattoAutorizzato(ByVal Server As String, ByVal DataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal Organizzazione As System.Guid, ByVal TipoProblema1 As System.Guid, ByVal TipoProblema2 As System.Guid, ByVal TipoProblema3 As System.Guid, ByVal Fornitore As System.Guid, ByVal Contratto As System.Guid)

        'Si dichiara la classe della stored procedure, facendo riferimento all'ultima compatibilita'
        '--------------------------------------------------------------------------------------------
        If VersioneRidottaDataBase_internal Is Nothing Then
            ' Filled only while still Nothing.
            Me.VersioneCompletaDataBase_internal = VersioneCompletaDatabase(Server, DataBase)
            Me.VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        ' Every version goes to Case Else.
        Select Case VersioneRidottaDataBase_internal


            Case Else

                ' Per-call SP35.
                Dim cla As New SP35(Me.ConnectionTimeOut_internal)

                ' Three problem types, then supplier, then contract.
                cla.SPTipoProblema3RimuoviFornitoreContrattoAutorizzato350(Server, DataBase, SwTestaDirittiEsecuzione, Organizzazione, TipoProblema1, TipoProblema2, TipoProblema3, Fornitore, Contratto)

                ' Level 3 contract removal outcome copied here.
                Me.ImpostaValoriDiErrore(cla.ErroreProcedura, cla.DescrizioneErrore, cla.NumeroErroreProcedura)


        End Select


    End Sub

#End Region

#Region " Stored Procedures relative alle sospensioni  "

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Crea una nuova autorizzazione ad utilizzare una nuova sospensione per questo tipo problema di livello 1
    ''' </summary>
    ''' <param name="Organizzazione">Id Organizzazione</param>
    ''' <param name="TipoProblema1">Id TipoProblema1</param>
    ''' <param name="Sospensione">Id Sospensione da autorizzare</param>
    ''' -----------------------------------------------------------------------------
    Public Sub SPTipoProblema1AggiungiTipoSospensioneAutorizzato(ByVal Server As String, ByVal DataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal Organizzazione As System.Guid, ByVal TipoProblema1 As System.Guid, ByVal Sospensione As System.Guid)

        'Si dichiara la classe della stored procedure, facendo riferimento all'ultima compatibilita'
        '--------------------------------------------------------------------------------------------
        If VersioneRidottaDataBase_internal Is Nothing Then
            ' First call fixes the cached version.
            Me.VersioneCompletaDataBase_internal = VersioneCompletaDatabase(Server, DataBase)
            Me.VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        ' Case Else for all versions.
        Select Case VersioneRidottaDataBase_internal


            Case Else

                ' New SP35 with the current timeout.
                Dim cla As New SP35(Me.ConnectionTimeOut_internal)

                ' A single suspension type follows the problem type. No support group is involved.
                cla.SPTipoProblema1AggiungiTipoSospensioneAutorizzato350(Server, DataBase, SwTestaDirittiEsecuzione, Organizzazione, TipoProblema1, Sospensione)

                ' Reports whether the suspension type was authorized.
                Me.ImpostaValoriDiErrore(cla.ErroreProcedura, cla.DescrizioneErrore, cla.NumeroErroreProcedura)


        End Select


    End Sub

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Crea una nuova autorizzazione ad utilizzare una nuova sospensione per questo tipo problema di livello 2
    ''' </summary>
    ''' <param name="Organizzazione">Id Organizzazione</param>
    ''' <param name="TipoProblema1">Id TipoProblema1</param>
    ''' <param name="TipoProblema2">Id TipoProblema2</param>
    ''' <param name="Sospensione">Id Sospensione da autorizzare</param>
    ''' -----------------------------------------------------------------------------
    Public Sub SPTipoProblema2AggiungiTipoSospensioneAutorizzato(ByVal Server As String, ByVal DataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal Organizzazione As System.Guid, ByVal TipoProblema1 As System.Guid, ByVal TipoProblema2 As System.Guid, ByVal Sospensione As System.Guid)

        'Si dichiara la classe della stored procedure, facendo riferimento all'ultima compatibilita'
        '--------------------------------------------------------------------------------------------
        If VersioneRidottaDataBase_internal Is Nothing Then
            ' Skipped when a version is cached.
            Me.VersioneCompletaDataBase_internal = VersioneCompletaDatabase(Server, DataBase)
            Me.VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        ' Every version reaches Case Else.
        Select Case VersioneRidottaDataBase_internal


            Case Else

                ' Built per call.
                Dim cla As New SP35(Me.ConnectionTimeOut_internal)

                ' Both problem types, then the suspension type.
                cla.SPTipoProblema2AggiungiTipoSospensioneAutorizzato350(Server, DataBase, SwTestaDirittiEsecuzione, Organizzazione, TipoProblema1, TipoProblema2, Sospensione)

                ' Outcome of the level 2 suspension grant.
                Me.ImpostaValoriDiErrore(cla.ErroreProcedura, cla.DescrizioneErrore, cla.NumeroErroreProcedura)


        End Select


    End Sub

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Crea una nuova autorizzazione ad utilizzare una nuova sospensione per questo tipo problema di livello 3
    ''' </summary>
    ''' <param name="Organizzazione">Id Organizzazione</param>
    ''' <param name="TipoProblema1">Id TipoProblema1</param>
    ''' <param name="TipoProblema2">Id TipoProblema2</param>
    ''' <param name="TipoProblema3">Id TipoProblema3</param>
    ''' <param name="Sospensione">Id Sospensione da autorizzare</param>
    ''' -----------------------------------------------------------------------------
    Public Sub SPTipoProblema3AggiungiTipoSospensioneAutorizzato(ByVal Server As String, ByVal DataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal Organizzazione As System.Guid, ByVal TipoProblema1 As System.Guid, ByVal TipoProblema2 As System.Guid, ByVal TipoProblema3 As System.Guid, ByVal Sospensione As System.Guid)

        'Si dichiara la classe della stored procedure, facendo riferimento all'ultima compatibilita'
        '--------------------------------------------------------------------------------------------
        If VersioneRidottaDataBase_internal Is Nothing Then
            ' Lookup only on the first call.
            Me.VersioneCompletaDataBase_internal = VersioneCompletaDatabase(Server, DataBase)
            Me.VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        ' All versions fall to Case Else.
        Select Case VersioneRidottaDataBase_internal


            Case Else

                ' Fresh instance.
                Dim cla As New SP35(Me.ConnectionTimeOut_internal)

                ' Three problem types, then the suspension type.
                cla.SPTipoProblema3AggiungiTipoSospensioneAutorizzato350(Server, DataBase, SwTestaDirittiEsecuzione, Organizzazione, TipoProblema1, TipoProblema2, TipoProblema3, Sospensione)

                ' Error values of the level 3 suspension grant.
                Me.ImpostaValoriDiErrore(cla.ErroreProcedura, cla.DescrizioneErrore, cla.NumeroErroreProcedura)


        End Select


    End Sub

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Rimuovi l'autorizzazione ad utilizzare questa sospensione per questo tipo problema di livello 1
    ''' </summary>
    ''' <param name="Organizzazione">Id Organizzazione</param>
    ''' <param name="TipoProblema1">Id TipoProblema1</param>
    ''' <param name="Sospensione">Id Sospensione da autorizzare</param>
    ''' -----------------------------------------------------------------------------
    Public Sub SPTipoProblema1RimuoviTipoSospensioneAutorizzato(ByVal Server As String, ByVal DataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal Organizzazione As System.Guid, ByVal TipoProblema1 As System.Guid, ByVal Sospensione As System.Guid)

        'Si dichiara la classe della stored procedure, facendo riferimento all'ultima compatibilita'
        '--------------------------------------------------------------------------------------------
        If VersioneRidottaDataBase_internal Is Nothing Then
            ' Cached version reused.
            Me.VersioneCompletaDataBase_internal = VersioneCompletaDatabase(Server, DataBase)
            Me.VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        ' Case Else covers every version.
        Select Case VersioneRidottaDataBase_internal


            Case Else

                ' New SP35 per call.
                Dim cla As New SP35(Me.ConnectionTimeOut_internal)

                ' Must name the suspension type that was granted for this problem type.
                cla.SPTipoProblema1RimuoviTipoSospensioneAutorizzato350(Server, DataBase, SwTestaDirittiEsecuzione, Organizzazione, TipoProblema1, Sospensione)

                ' Outcome of the level 1 suspension removal.
                Me.ImpostaValoriDiErrore(cla.ErroreProcedura, cla.DescrizioneErrore, cla.NumeroErroreProcedura)


        End Select


    End Sub

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Rimuovi l'autorizzazione ad utilizzare questa sospensione per questo tipo problema di livello 2
    ''' </summary>
    ''' <param name="Organizzazione">Id Organizzazione</param>
    ''' <param name="TipoProblema1">Id TipoProblema1</param>
    ''' <param name="TipoProblema2">Id TipoProblema2</param>
    ''' <param name="Sospensione">Id Sospensione da autorizzare</param>
    ''' -----------------------------------------------------------------------------
    Public Sub SPTipoProblema2RimuoviTipoSospensioneAutorizzato(ByVal Server As String, ByVal DataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal Organizzazione As System.Guid, ByVal TipoProblema1 As System.Guid, ByVal TipoProblema2 As System.Guid, ByVal Sospensione As System.Guid)

        'Si dichiara la classe della stored procedure, facendo riferimento all'ultima compatibilita'
        '--------------------------------------------------------------------------------------------
        If VersioneRidottaDataBase_internal Is Nothing Then
            ' Lookup skipped once the reduced version is set.
            Me.VersioneCompletaDataBase_internal = VersioneCompletaDatabase(Server, DataBase)
            Me.VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        ' Every version takes Case Else.
        Select Case VersioneRidottaDataBase_internal


            Case Else

                ' Per-call routine object.
                Dim cla As New SP35(Me.ConnectionTimeOut_internal)

                ' Both problem types, then the suspension type to remove.
                cla.SPTipoProblema2RimuoviTipoSospensioneAutorizzato350(Server, DataBase, SwTestaDirittiEsecuzione, Organizzazione, TipoProblema1, TipoProblema2, Sospensione)

                ' Copies the level 2 suspension removal outcome onto this instance.
                Me.ImpostaValoriDiErrore(cla.ErroreProcedura, cla.DescrizioneErrore, cla.NumeroErroreProcedura)


        End Select


    End Sub

#End Region

#End Region 'STORED PROCEDURES SPECIALI



End Class
