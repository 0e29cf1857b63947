' Routes each public create, update or delete request to the versioned implementation class (SP25,
' SP30 or SP35) suited to the database schema version, then reports that call's outcome through
' this object's own error state. The schema version is read once per instance into
' VersioneCompletaDataBase_internal and VersioneRidottaDataBase_internal and reused by every later
' call. Each call builds a new implementation object with ConnectionTimeOut_internal, runs one
' method on it and passes its ErroreProcedura, DescrizioneErrore and NumeroErroreProcedura to
' ImpostaValoriDiErrore. Where a method tests versions, the tests run from lowest to highest and
' each branch ends with Exit Sub, so later tests rely on earlier ranges having already returned.
Imports System.Math

Imports Microsoft.VisualBasic
Imports System.Data.SqlClient
Imports System.Security.Cryptography
Imports LanleRix.StoredProcedures.SP
Imports LanleRix.Utility.CryptoStringConverter
Imports LanleRix.Utility.Costanti

Imports System.Xml.Linq

Partial Public Class SP

    ''' <summary>
    ''' Deletes a Flag1 entry through the implementation matching the schema version: SP25 below
    ''' 3.0.0, the SP30 "300" method for 3.0.0 through 3.0.2, the SP30 "303" method from 3.0.3 up to
    ''' but excluding 3.5.0, and SP35 from 3.5.0 on. SwTestaDirittiEsecuzione is passed only on the
    ''' SP35 path, because the older methods take no such argument.
    ''' </summary>
    Public Sub SPFlag1Elimina(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As Guid, ByVal SIDFlag1 As Guid)

        ' The version is fetched only while the cache is empty. The cache is not keyed by server
        ' or database, so once set, the instance keeps the version of the first database it was
        ' used with, even if later calls name another server or database.
        If VersioneRidottaDataBase_internal Is Nothing Then
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        With VersioneRidottaDataBase_internal

            ' Schemas older than 3.0.0, such as 2.5.x, use SP25, whose method has its own name and
            ' takes no rights-check flag.
            If .CompareTo(New Version(3, 0, 0)) < 0 Then
                Dim NuovaClass As New SP25(ConnectionTimeOut_internal)
                NuovaClass.EliminaFlag1(NomeServer, NomeDataBase, SIDOrganizzazione, SIDFlag1)

                ' The versioned object holds the outcome of its own call, and handing its three
                ' error values to ImpostaValoriDiErrore makes that outcome visible on this
                ' instance.
                ImpostaValoriDiErrore(NuovaClass.ErroreProcedura, NuovaClass.DescrizioneErrore, NuovaClass.NumeroErroreProcedura)
                ' Without this exit, a 2.x version would also pass the "< 3.5.0" test below and
                ' run a second implementation.
                Exit Sub
            End If

            ' The range is inclusive at both ends. The lower bound always holds at this point,
            ' since anything below 3.0.0 has already returned. For example, 3.0.2 takes the "300"
            ' method and 3.0.3 falls through.
            If .CompareTo(New Version(3, 0, 0)) >= 0 AndAlso
                .CompareTo(New Version(3, 0, 2)) <= 0 Then

                Dim NuovaClass As New SP30(ConnectionTimeOut_internal)
                NuovaClass.SPFlag1Elimina300(NomeServer, NomeDataBase, SIDOrganizzazione, SIDFlag1)

                ImpostaValoriDiErrore(NuovaClass.ErroreProcedura, NuovaClass.DescrizioneErrore, NuovaClass.NumeroErroreProcedura)
                Exit Sub
            End If

            ' Only versions from 3.0.3 up to 3.4.x reach this point and match, so 3.4.9 uses the
            ' SP30 "303" method and 3.5.0 goes on to SP35.
            If .CompareTo(New Version(3, 5, 0)) < 0 Then

                Dim NuovaClass As New SP30(ConnectionTimeOut_internal)
                NuovaClass.SPFlag1Elimina303(NomeServer, NomeDataBase, SIDOrganizzazione, SIDFlag1)

                ImpostaValoriDiErrore(NuovaClass.ErroreProcedura, NuovaClass.DescrizioneErrore, NuovaClass.NumeroErroreProcedura)
                Exit Sub
            End If

            ' This is the unconditional tail: every version at or above 3.5.0 lands here.
            Dim NuovaClass35 As New SP35(ConnectionTimeOut_internal)
            NuovaClass35.SPFlag1Elimina350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDFlag1)

            ImpostaValoriDiErrore(NuovaClass35.ErroreProcedura, NuovaClass35.DescrizioneErrore, NuovaClass35.NumeroErroreProcedura)
            Exit Sub
        End With
    End Sub

    ''' <summary>
    ''' Creates or modifies a Flag2 entry using the same four version ranges as SPFlag1Elimina.
    ''' DescrizioneFlag2 goes to every implementation. SwDisabled and SwTestaDirittiEsecuzione are
    ''' passed only to the 3.5.0 method, so on older schemas those two arguments are not sent on.
    ''' </summary>
    Public Sub SPFlag2CreaOModifica(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As Guid, ByVal SIDFlag2 As Guid, ByVal DescrizioneFlag2 As String, ByVal SwDisabled As Boolean)

        If VersioneRidottaDataBase_internal Is Nothing Then
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        With VersioneRidottaDataBase_internal

            ' Below 3.0.0 the operation is NuovoFlag2 on SP25, which receives the same key and
            ' description as the newer paths.
            If .CompareTo(New Version(3, 0, 0)) < 0 Then
                Dim NuovaClass As New SP25(ConnectionTimeOut_internal)
                NuovaClass.NuovoFlag2(NomeServer, NomeDataBase, SIDOrganizzazione, SIDFlag2, DescrizioneFlag2)

                ImpostaValoriDiErrore(NuovaClass.ErroreProcedura, NuovaClass.DescrizioneErrore, NuovaClass.NumeroErroreProcedura)
                Exit Sub
            End If

            ' For 3.0.0 through 3.0.2 inclusive, the comparison against Version(3, 0, 2) depends
            ' on the three-part reduced version described in SPFlag1Elimina.
            If .CompareTo(New Version(3, 0, 0)) >= 0 AndAlso
                .CompareTo(New Version(3, 0, 2)) <= 0 Then

                Dim NuovaClass As New SP30(ConnectionTimeOut_internal)
                NuovaClass.SPFlag2CreaOModifica300(NomeServer, NomeDataBase, SIDOrganizzazione, SIDFlag2, DescrizioneFlag2)

                ImpostaValoriDiErrore(NuovaClass.ErroreProcedura, NuovaClass.DescrizioneErrore, NuovaClass.NumeroErroreProcedura)
                Exit Sub
            End If

            ' Versions 3.0.3 to below 3.5.0 use the "303" form of the same SP30 operation.
            If .CompareTo(New Version(3, 5, 0)) < 0 Then

                Dim NuovaClass As New SP30(ConnectionTimeOut_internal)
                NuovaClass.SPFlag2CreaOModifica303(NomeServer, NomeDataBase, SIDOrganizzazione, SIDFlag2, DescrizioneFlag2)

                ImpostaValoriDiErrore(NuovaClass.ErroreProcedura, NuovaClass.DescrizioneErrore, NuovaClass.NumeroErroreProcedura)
                Exit Sub
            End If

            ' From 3.5.0, the call is the only one that carries the disabled switch and the
            ' rights-check flag.
            Dim NuovaClass35 As New SP35(ConnectionTimeOut_internal)
            NuovaClass35.SPFlag2CreaOModifica350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDFlag2, DescrizioneFlag2, SwDisabled)

            ImpostaValoriDiErrore(NuovaClass35.ErroreProcedura, NuovaClass35.DescrizioneErrore, NuovaClass35.NumeroErroreProcedura)
            Exit Sub
        End With
    End Sub

    ''' <summary>
    ''' Deletes a Flag2 entry, dispatching on the same version boundaries as the other Flag methods.
    ''' The rights-check flag is used only on the SP35 path.
    ''' </summary>
    Public Sub SPFlag2Elimina(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As Guid, ByVal SIDFlag2 As Guid)

        If VersioneRidottaDataBase_internal Is Nothing Then
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        With VersioneRidottaDataBase_internal

            ' Below 3.0.0 the SP25 method is EliminaFlag2, which takes only organization and key.
            If .CompareTo(New Version(3, 0, 0)) < 0 Then
                Dim NuovaClass As New SP25(ConnectionTimeOut_internal)
                NuovaClass.EliminaFlag2(NomeServer, NomeDataBase, SIDOrganizzazione, SIDFlag2)

                ImpostaValoriDiErrore(NuovaClass.ErroreProcedura, NuovaClass.DescrizioneErrore, NuovaClass.NumeroErroreProcedura)
                Exit Sub
            End If

            ' Both bounds are inclusive, and the lower one always holds here because earlier
            ' versions have already exited.
            If .CompareTo(New Version(3, 0, 0)) >= 0 AndAlso
                .CompareTo(New Version(3, 0, 2)) <= 0 Then

                Dim NuovaClass As New SP30(ConnectionTimeOut_internal)
                NuovaClass.SPFlag2Elimina300(NomeServer, NomeDataBase, SIDOrganizzazione, SIDFlag2)

                ImpostaValoriDiErrore(NuovaClass.ErroreProcedura, NuovaClass.DescrizioneErrore, NuovaClass.NumeroErroreProcedura)
                Exit Sub
            End If

            ' This branch matches only 3.0.3 through 3.4.x, since 3.0.2 and below returned in the
            ' branches above.
            If .CompareTo(New Version(3, 5, 0)) < 0 Then

                Dim NuovaClass As New SP30(ConnectionTimeOut_internal)
                NuovaClass.SPFlag2Elimina303(NomeServer, NomeDataBase, SIDOrganizzazione, SIDFlag2)
                ImpostaValoriDiErrore(NuovaClass.ErroreProcedura, NuovaClass.DescrizioneErrore, NuovaClass.NumeroErroreProcedura)
                Exit Sub
            End If

            ' For 3.5.0 and above, SP35 receives SwTestaDirittiEsecuzione in addition to the
            ' organization and Flag2 keys.
            Dim NuovaClass35 As New SP35(ConnectionTimeOut_internal)
            NuovaClass35.SPFlag2Elimina350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDFlag2)
            ImpostaValoriDiErrore(NuovaClass35.ErroreProcedura, NuovaClass35.DescrizioneErrore, NuovaClass35.NumeroErroreProcedura)

            Exit Sub
        End With
    End Sub

    ''' <summary>
    ''' Creates or modifies a Flag3 entry. The body mirrors SPFlag2CreaOModifica: the same four
    ''' version ranges, and the same rule that SwDisabled and the rights-check flag reach only the
    ''' 3.5.0 implementation.
    ''' </summary>
    Public Sub SPFlag3CreaOModifica(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As Guid, ByVal SIDFlag3 As Guid, ByVal DescrizioneFlag3 As String, ByVal SwDisabled As Boolean)

        If VersioneRidottaDataBase_internal Is Nothing Then
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        With VersioneRidottaDataBase_internal

            ' Schemas before 3.0.0 call NuovoFlag3 on SP25.
            If .CompareTo(New Version(3, 0, 0)) < 0 Then
                Dim NuovaClass As New SP25(ConnectionTimeOut_internal)
                NuovaClass.NuovoFlag3(NomeServer, NomeDataBase, SIDOrganizzazione, SIDFlag3, DescrizioneFlag3)

                ImpostaValoriDiErrore(NuovaClass.ErroreProcedura, NuovaClass.DescrizioneErrore, NuovaClass.NumeroErroreProcedura)
                Exit Sub
            End If

            ' Covers 3.0.0, 3.0.1 and 3.0.2, compared on Major.Minor.Build only.
            If .CompareTo(New Version(3, 0, 0)) >= 0 AndAlso
                .CompareTo(New Version(3, 0, 2)) <= 0 Then

                Dim NuovaClass As New SP30(ConnectionTimeOut_internal)
                NuovaClass.SPFlag3CreaOModifica300(NomeServer, NomeDataBase, SIDOrganizzazione, SIDFlag3, DescrizioneFlag3)

                ImpostaValoriDiErrore(NuovaClass.ErroreProcedura, NuovaClass.DescrizioneErrore, NuovaClass.NumeroErroreProcedura)
                Exit Sub
            End If

            ' Covers 3.0.3 up to but excluding 3.5.0.
            If .CompareTo(New Version(3, 5, 0)) < 0 Then

                Dim NuovaClass As New SP30(ConnectionTimeOut_internal)
                NuovaClass.SPFlag3CreaOModifica303(NomeServer, NomeDataBase, SIDOrganizzazione, SIDFlag3, DescrizioneFlag3)

                ImpostaValoriDiErrore(NuovaClass.ErroreProcedura, NuovaClass.DescrizioneErrore, NuovaClass.NumeroErroreProcedura)
                Exit Sub
            End If

            ' Covers every version from 3.5.0 upward.
            Dim NuovaClass35 As New SP35(ConnectionTimeOut_internal)
            NuovaClass35.SPFlag3CreaOModifica350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDFlag3, DescrizioneFlag3, SwDisabled)

            ImpostaValoriDiErrore(NuovaClass35.ErroreProcedura, NuovaClass35.DescrizioneErrore, NuovaClass35.NumeroErroreProcedura)
            Exit Sub
        End With
    End Sub

    ''' <summary>
    ''' Deletes a Flag3 entry with the same version dispatch as the other Elimina methods. The test
    ''' order matters: moving the "&lt; 3.5.0" test above the inclusive 3.0.0–3.0.2 test would send
    ''' 3.0.0 through 3.0.2 to the "303" method.
    ''' </summary>
    Public Sub SPFlag3Elimina(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SwTestaDirittiEsecuzione As Boolean, ByVal SIDOrganizzazione As Guid, ByVal SIDFlag3 As Guid)

        If VersioneRidottaDataBase_internal Is Nothing Then
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        With VersioneRidottaDataBase_internal

            ' Below 3.0.0, SP25's EliminaFlag3 is used.
            If .CompareTo(New Version(3, 0, 0)) < 0 Then
                Dim NuovaClass As New SP25(ConnectionTimeOut_internal)
                NuovaClass.EliminaFlag3(NomeServer, NomeDataBase, SIDOrganizzazione, SIDFlag3)

                ImpostaValoriDiErrore(NuovaClass.ErroreProcedura, NuovaClass.DescrizioneErrore, NuovaClass.NumeroErroreProcedura)
                Exit Sub
            End If

            ' The inclusive upper bound sends 3.0.2 to the "300" method.
            If .CompareTo(New Version(3, 0, 0)) >= 0 AndAlso
                .CompareTo(New Version(3, 0, 2)) <= 0 Then

                Dim NuovaClass As New SP30(ConnectionTimeOut_internal)
                NuovaClass.SPFlag3Elimina300(NomeServer, NomeDataBase, SIDOrganizzazione, SIDFlag3)

                ImpostaValoriDiErrore(NuovaClass.ErroreProcedura, NuovaClass.DescrizioneErrore, NuovaClass.NumeroErroreProcedura)
                Exit Sub
            End If

            ' Reached only by 3.0.3 through 3.4.x.
            If .CompareTo(New Version(3, 5, 0)) < 0 Then

                Dim NuovaClass As New SP30(ConnectionTimeOut_internal)
                NuovaClass.SPFlag3Elimina303(NomeServer, NomeDataBase, SIDOrganizzazione, SIDFlag3)
                ImpostaValoriDiErrore(NuovaClass.ErroreProcedura, NuovaClass.DescrizioneErrore, NuovaClass.NumeroErroreProcedura)
                Exit Sub
            End If

            ' From 3.5.0 onward, the rights-check flag is passed along.
            Dim NuovaClass35 As New SP35(ConnectionTimeOut_internal)
            NuovaClass35.SPFlag3Elimina350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione, SIDFlag3)
            ImpostaValoriDiErrore(NuovaClass35.ErroreProcedura, NuovaClass35.DescrizioneErrore, NuovaClass35.NumeroErroreProcedura)

            Exit Sub
        End With
    End Sub

    ''' <summary>
    ''' Creates or modifies a level-1 operating-plan type. There is no version test: the SP35
    ''' implementation is called directly, and the version cache is still filled on the first call.
    ''' This method has no rights-check parameter, so none is passed.
    ''' </summary>
    Public Sub SPTipoPianoOperativo1CreaOModifica(Server As String, DataBase As String, Organizzazione As Guid, TipoPianoOperativo1 As Guid, DescrizioneTipoPianoOperativo1 As String, SwDisattivato As Boolean, SwConsentiAperturaAllUsers As Boolean, NoteTipoPianoOperativo1 As String)

        If VersioneRidottaDataBase_internal Is Nothing Then
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(Server, DataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        With VersioneRidottaDataBase_internal

            ' A fresh SP35 object per call means no error state carries over from a previous
            ' request.
            Dim NuovaClass35 As New SP35(ConnectionTimeOut_internal)
            NuovaClass35.SPTipoPianoOperativo1CreaOModifica350(Server, DataBase, Organizzazione, TipoPianoOperativo1, DescrizioneTipoPianoOperativo1, SwDisattivato, SwConsentiAperturaAllUsers, NoteTipoPianoOperativo1)

            ImpostaValoriDiErrore(NuovaClass35.ErroreProcedura, NuovaClass35.DescrizioneErrore, NuovaClass35.NumeroErroreProcedura)
            Exit Sub
        End With
    End Sub

    ''' <summary>
    ''' Creates or modifies a level-2 type. Its parent level-1 key TipoPianoOperativo1 is passed
    ''' together with its own key, so the level-2 entry is identified under that parent. Only the
    ''' SP35 implementation is called.
    ''' </summary>
    Public Sub SPTipoPianoOperativo2CreaOModifica(Server As String, DataBase As String, Organizzazione As Guid, TipoPianoOperativo1 As Guid, TipoPianoOperativo2 As Guid, DescrizioneTipoPianoOperativo2 As String, SwDisattivato As Boolean, SwConsentiAperturaAllUsers As Boolean, NoteTipoPianoOperativo2 As String)

        If VersioneRidottaDataBase_internal Is Nothing Then
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(Server, DataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        With VersioneRidottaDataBase_internal

            ' Arguments are positional, and three of them are Boolean or String neighbours.
            ' Swapping SwDisattivato and SwConsentiAperturaAllUsers, or the two strings, would
            ' still compile and would send the values to the wrong parameters.
            Dim NuovaClass35 As New SP35(ConnectionTimeOut_internal)
            NuovaClass35.SPTipoPianoOperativo2CreaOModifica350(Server, DataBase, Organizzazione, TipoPianoOperativo1, TipoPianoOperativo2, DescrizioneTipoPianoOperativo2, SwDisattivato, SwConsentiAperturaAllUsers, NoteTipoPianoOperativo2)

            ImpostaValoriDiErrore(NuovaClass35.ErroreProcedura, NuovaClass35.DescrizioneErrore, NuovaClass35.NumeroErroreProcedura)
            Exit Sub
        End With
    End Sub

    ''' <summary>
    ''' Creates or modifies a level-3 type, identified by the full chain of level-1, level-2 and
    ''' level-3 keys. It always goes through SP35.
    ''' </summary>
    Public Sub SPTipoPianoOperativo3CreaOModifica(Server As String, DataBase As String, Organizzazione As Guid, TipoPianoOperativo1 As Guid, TipoPianoOperativo2 As Guid, TipoPianoOperativo3 As Guid, DescrizioneTipoPianoOperativo3 As String, SwDisattivato As Boolean, SwConsentiAperturaAllUsers As Boolean, NoteTipoPianoOperativo3 As String)

        If VersioneRidottaDataBase_internal Is Nothing Then
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(Server, DataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        With VersioneRidottaDataBase_internal

            ' The three Guid keys are passed in hierarchy order, from level 1 to level 3. Because
            ' they share a type, a reordering would not be caught by the compiler.
            Dim NuovaClass35 As New SP35(ConnectionTimeOut_internal)
            NuovaClass35.SPTipoPianoOperativo3CreaOModifica350(Server, DataBase, Organizzazione, TipoPianoOperativo1, TipoPianoOperativo2, TipoPianoOperativo3, DescrizioneTipoPianoOperativo3, SwDisattivato, SwConsentiAperturaAllUsers, NoteTipoPianoOperativo3)

            ImpostaValoriDiErrore(NuovaClass35.ErroreProcedura, NuovaClass35.DescrizioneErrore, NuovaClass35.NumeroErroreProcedura)
            Exit Sub
        End With
    End Sub

    ''' <summary>
    ''' Deletes a level-1 operating-plan type through SP35, identified by organization and the
    ''' level-1 key only.
    ''' </summary>
    Public Sub SPTipoPianoOperativo1Elimina(Server As String, DataBase As String, Organizzazione As Guid, TipoPianoOperativo1 As Guid)

        If VersioneRidottaDataBase_internal Is Nothing Then
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(Server, DataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        With VersioneRidottaDataBase_internal

            ' The outcome is reported the same way as elsewhere, by passing SP35's error values to
            ' ImpostaValoriDiErrore.
            Dim NuovaClass35 As New SP35(ConnectionTimeOut_internal)
            NuovaClass35.SPTipoPianoOperativo1Elimina350(Server, DataBase, Organizzazione, TipoPianoOperativo1)

            ImpostaValoriDiErrore(NuovaClass35.ErroreProcedura, NuovaClass35.DescrizioneErrore, NuovaClass35.NumeroErroreProcedura)
            Exit Sub
        End With
    End Sub

    ''' <summary>
    ''' Deletes a level-2 type. Both the parent level-1 key and the level-2 key are required, in
    ''' that order.
    ''' </summary>
    Public Sub SPTipoPianoOperativo2Elimina(Server As String, DataBase As String, Organizzazione As Guid, TipoPianoOperativo1 As Guid, TipoPianoOperativo2 As Guid)

        If VersioneRidottaDataBase_internal Is Nothing Then
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(Server, DataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        With VersioneRidottaDataBase_internal

            ' There is no version test, so every schema version uses the SP35 "350" method.
            Dim NuovaClass35 As New SP35(ConnectionTimeOut_internal)
            NuovaClass35.SPTipoPianoOperativo2Elimina350(Server, DataBase, Organizzazione, TipoPianoOperativo1, TipoPianoOperativo2)

            ImpostaValoriDiErrore(NuovaClass35.ErroreProcedura, NuovaClass35.DescrizioneErrore, NuovaClass35.NumeroErroreProcedura)
            Exit Sub
        End With
    End Sub

    ''' <summary>
    ''' Deletes a level-3 type identified by the three-level key chain, always through SP35.
    ''' </summary>
    Public Sub SPTipoPianoOperativo3Elimina(Server As String, DataBase As String, Organizzazione As Guid, TipoPianoOperativo1 As Guid, TipoPianoOperativo2 As Guid, TipoPianoOperativo3 As Guid)

        If VersioneRidottaDataBase_internal Is Nothing Then
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(Server, DataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        With VersioneRidottaDataBase_internal

            ' The key order passed on is level 1, level 2, level 3, matching the parameter order
            ' of this method.
            Dim NuovaClass35 As New SP35(ConnectionTimeOut_internal)
            NuovaClass35.SPTipoPianoOperativo3Elimina350(Server, DataBase, Organizzazione, TipoPianoOperativo1, TipoPianoOperativo2, TipoPianoOperativo3)

            ImpostaValoriDiErrore(NuovaClass35.ErroreProcedura, NuovaClass35.DescrizioneErrore, NuovaClass35.NumeroErroreProcedura)
            Exit Sub
        End With
    End Sub

    ''' <summary>
    ''' Creates or modifies a draft operating plan under a level-3 type, sending the list of
    ''' operations as an XElement. NumeroRigaErrata and NumeroRigaGoToErrata are ByRef and are
    ''' handed straight to the SP35 call, so any value that call writes back through them reaches
    ''' this method's caller.
    ''' </summary>
    Public Sub SPTipoPianoOperativoBozzaCreaOModifica(Server As String, DataBase As String, ByRef NumeroRigaErrata As Integer, ByRef NumeroRigaGoToErrata As Integer, Organizzazione As Guid, TipoPianoOperativo1 As Guid,
                                                      TipoPianoOperativo2 As Guid, TipoPianoOperativo3 As Guid, DescrizioneBozzaPianoOperativo As String, TipoOggettoGruppoOggetti As Byte, NoteBozzaPianoOperativo As String,
                                                      ListaOperazioniXML As XElement)


        ' The version is cached here even though this method then calls SP35 unconditionally, so
        ' the first call on an instance may still query the database version.
        If VersioneRidottaDataBase_internal Is Nothing Then
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(Server, DataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor,
                                                           VersioneCompletaDataBase_internal.Build)
        End If

        With VersioneRidottaDataBase_internal


            ' Always uses SP35, whatever the schema version.
            Dim NuovaClass35 As New SP35(ConnectionTimeOut_internal)
            ' ListaOperazioniXML is passed as the same XElement object, along with the byte
            ' TipoOggettoGruppoOggetti, after the three hierarchy keys.
            NuovaClass35.SPTipoPianoOperativoBozzaCreaOModifica350(Server, DataBase, NumeroRigaErrata, NumeroRigaGoToErrata, Organizzazione, TipoPianoOperativo1, TipoPianoOperativo2,
                                                                   TipoPianoOperativo3, DescrizioneBozzaPianoOperativo,
                                                                   TipoOggettoGruppoOggetti, NoteBozzaPianoOperativo,
                                                                   ListaOperazioniXML)

            ' The error values are read after the call returns, so a failure inside SP35 surfaces
            ' here together with any row numbers written back.
            ImpostaValoriDiErrore(NuovaClass35.ErroreProcedura, NuovaClass35.DescrizioneErrore, NuovaClass35.NumeroErroreProcedura)
            Exit Sub


        End With
    End Sub

    ''' <summary>
    ''' Deletes a draft operating plan. The draft is identified by the three-level type keys plus
    ''' DescrizioneBozzaPianoOperativo, so the description acts as part of the key passed to SP35.
    ''' </summary>
    Public Sub SPTipoPianoOperativoBozzaElimina(Server As String, DataBase As String, Organizzazione As Guid, TipoPianoOperativo1 As Guid, TipoPianoOperativo2 As Guid, TipoPianoOperativo3 As Guid, DescrizioneBozzaPianoOperativo As String)


        ' The version is cached on first use, as in the other entry points.
        If VersioneRidottaDataBase_internal Is Nothing Then
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(Server, DataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor,
                                                           VersioneCompletaDataBase_internal.Build)
        End If

        With VersioneRidottaDataBase_internal

            ' Routed unconditionally to the SP35 "350" method.
            Dim NuovaClass35 As New SP35(ConnectionTimeOut_internal)
            NuovaClass35.SPTipoPianoOperativoBozzaElimina350(Server, DataBase, Organizzazione, TipoPianoOperativo1, TipoPianoOperativo2, TipoPianoOperativo3, DescrizioneBozzaPianoOperativo)

            ImpostaValoriDiErrore(NuovaClass35.ErroreProcedura, NuovaClass35.DescrizioneErrore, NuovaClass35.NumeroErroreProcedura)
            Exit Sub

        End With

    End Sub

    ''' <summary>
    ''' Creates a numbered version of an operating plan under a level-3 type. MajorVersion,
    ''' MinorVersion and BuildVersion are passed as three separate integers, and the operations are
    ''' passed as XElement. The two ByRef row numbers go to SP35 just as in the draft method.
    ''' </summary>
    Public Sub SPTipoPianoOperativoVersioneCrea(Server As String, DataBase As String, ByRef NumeroRigaErrata As Integer, ByRef NumeroRigaGoToErrata As Integer, Organizzazione As Guid,
                                                  TipoPianoOperativo1 As Guid, TipoPianoOperativo2 As Guid, TipoPianoOperativo3 As Guid, MajorVersion As Integer, MinorVersion As Integer, BuildVersion As Integer,
                                                  DescrizioneVersionePianoOperativo As String, TipoOggettoGruppoOggetti As Byte, NoteVersionePianoOperativo As String,
                                                  ListaOperazioniXML As XElement)



        ' The cached schema version is unrelated to MajorVersion, MinorVersion and BuildVersion,
        ' which describe the plan version being created.
        If VersioneRidottaDataBase_internal Is Nothing Then
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(Server, DataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor,
                                                           VersioneCompletaDataBase_internal.Build)
        End If

        With VersioneRidottaDataBase_internal


            ' Always uses SP35.
            Dim NuovaClass35 As New SP35(ConnectionTimeOut_internal)
            ' The order is Major, Minor, Build. Since all three are Integer, swapping them would
            ' compile and store a different plan version, for example 1.2.3 becoming 3.2.1.
            NuovaClass35.SPTipoPianoOperativoVersioneCrea350(Server, DataBase, NumeroRigaErrata, NumeroRigaGoToErrata, Organizzazione, TipoPianoOperativo1, TipoPianoOperativo2,
                                                             TipoPianoOperativo3, MajorVersion, MinorVersion, BuildVersion, DescrizioneVersionePianoOperativo,
                                                             TipoOggettoGruppoOggetti, NoteVersionePianoOperativo, ListaOperazioniXML)

            ' Error values from the SP35 call are forwarded to this instance.
            ImpostaValoriDiErrore(NuovaClass35.ErroreProcedura, NuovaClass35.DescrizioneErrore, NuovaClass35.NumeroErroreProcedura)
            Exit Sub


        End With
    End Sub

    ''' <summary>
    ''' Creates or modifies a Guasto record. It calls SP25's NuovoGuasto below 3.0.0, SP30's "300"
    ''' method for 3.0.0 through 3.0.2, and SP30's "303" method from 3.0.3 up to but excluding
    ''' 3.5.0. None of these takes a rights-check flag.
    ''' </summary>
    Public Sub SPGuastoCreaOModifica(Server As String, DataBase As String, Organizzazione As Guid, Guasto As Guid, Descrizione As String)

        If VersioneRidottaDataBase_internal Is Nothing Then
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(Server, DataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor,
                                                           VersioneCompletaDataBase_internal.Build)
        End If

        With VersioneRidottaDataBase_internal

            ' The SP25 path receives the same organization, key and description as the SP30 paths.
            If .CompareTo(New Version(3, 0, 0)) < 0 Then

                Dim NuovaClass25 As New SP25(ConnectionTimeOut_internal)
                NuovaClass25.NuovoGuasto(Server, DataBase, Organizzazione, Guasto, Descrizione)

                ImpostaValoriDiErrore(NuovaClass25.ErroreProcedura, NuovaClass25.DescrizioneErrore, NuovaClass25.NumeroErroreProcedura)
                Exit Sub

            End If

            ' Both bounds are inclusive, on the three-part reduced version.
            If .CompareTo(New Version(3, 0, 0)) >= 0 AndAlso .CompareTo(New Version(3, 0, 2)) <= 0 Then

                Dim NuovaClass30 As New SP30(ConnectionTimeOut_internal)
                NuovaClass30.SPGuastoCreaOModifica300(Server, DataBase, Organizzazione, Guasto, Descrizione)

                ImpostaValoriDiErrore(NuovaClass30.ErroreProcedura, NuovaClass30.DescrizioneErrore, NuovaClass30.NumeroErroreProcedura)
                Exit Sub

            End If

            ' This test matches versions 3.0.3 through 3.4.x.
            If .CompareTo(New Version(3, 5, 0)) < 0 Then

                Dim NuovaClass30 As New SP30(ConnectionTimeOut_internal)
                NuovaClass30.SPGuastoCreaOModifica303(Server, DataBase, Organizzazione, Guasto, Descrizione)

                ImpostaValoriDiErrore(NuovaClass30.ErroreProcedura, NuovaClass30.DescrizioneErrore, NuovaClass30.NumeroErroreProcedura)
                Exit Sub

            End If

        End With
    End Sub

    ''' <summary>
    ''' Deletes a Guasto record, using the same version ranges and the same SP25, SP30 "300" and
    ''' SP30 "303" methods as SPGuastoCreaOModifica.
    ''' </summary>
    Public Sub SPGuastoElimina(Server As String, DataBase As String, Organizzazione As Guid, Guasto As Guid)

        If VersioneRidottaDataBase_internal Is Nothing Then
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(Server, DataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor,
                                                           VersioneCompletaDataBase_internal.Build)
        End If

        With VersioneRidottaDataBase_internal

            ' Below 3.0.0 the SP25 method is EliminaGuasto.
            If .CompareTo(New Version(3, 0, 0)) < 0 Then

                Dim NuovaClass25 As New SP25(ConnectionTimeOut_internal)
                NuovaClass25.EliminaGuasto(Server, DataBase, Organizzazione, Guasto)

                ImpostaValoriDiErrore(NuovaClass25.ErroreProcedura, NuovaClass25.DescrizioneErrore, NuovaClass25.NumeroErroreProcedura)
                Exit Sub

            End If

            ' Matches 3.0.0 through 3.0.2 inclusive.
            If .CompareTo(New Version(3, 0, 0)) >= 0 AndAlso .CompareTo(New Version(3, 0, 2)) <= 0 Then

                Dim NuovaClass30 As New SP30(ConnectionTimeOut_internal)
                NuovaClass30.SPGuastoElimina300(Server, DataBase, Organizzazione, Guasto)

                ImpostaValoriDiErrore(NuovaClass30.ErroreProcedura, NuovaClass30.DescrizioneErrore, NuovaClass30.NumeroErroreProcedura)
                Exit Sub

            End If

            ' Matches 3.0.3 up to but excluding 3.5.0.
            If .CompareTo(New Version(3, 5, 0)) < 0 Then

                Dim NuovaClass30 As New SP30(ConnectionTimeOut_internal)
                NuovaClass30.SPGuastoElimina303(Server, DataBase, Organizzazione, Guasto)

                ImpostaValoriDiErrore(NuovaClass30.ErroreProcedura, NuovaClass30.DescrizioneErrore, NuovaClass30.NumeroErroreProcedura)
                Exit Sub

            End If

        End With
    End Sub

    ''' <summary>
    ''' Creates or modifies a level-1 problem type with a description, notes and a long set of
    ''' Boolean switches, forwarding them all to SP35 with no version test. Apart from the strings
    ''' and Guids, every parameter is Boolean, so the argument list must stay aligned with the SP35
    ''' method's parameter order.
    ''' </summary>
    Public Sub SPTipoProblema1CreaOModifica(NomeServer As String, NomeDataBase As String, SwTestaDirittiEsecuzione As Boolean, SIDOrganizzazione As Guid,
                                            SIDTipoProblema1 As Guid, DescrizioneTipoProblema1 As String,
                                            SwDisabled As Boolean,
                                            SwUtilizzabileSenzaFornitoreEContratto As Boolean,
                                            SwUtilizzabileConFornitoreEContratto As Boolean,
                                            SwAutorizzaFornitoreEContrattoPredefinitiSuOggetto As Boolean,
                                             SwAutorizzaGruppoSupportoPredefinitoSuOggettoAAssegnazione As Boolean,
                                             SwAutorizzaGruppoSupportoPredefinitoSuOggettoAChiusura As Boolean,
                                             SwIlTicketRichiedeApprovazioneEsplicita As Boolean,
                                             SwAutorizzaGruppoSupportoPredefinitoSuOggettoAApprovazione As Boolean,
                                             SwAutorizzatoPerServiziEnterprise As Boolean,
                                             SwAutorizzatoPerServiziEnterpriseConsentiAperturaAllUsers As Boolean,
                                             SwAutorizzatoPerServiziEnterpriseConsentiAperturaSelfService As Boolean,
                                             SwAutorizzatoPerPostazioni As Boolean,
                                             SwAutorizzatoPerPostazioniOggettiHardwareContenuti As Boolean,
                                             SwAutorizzatoPerPostazioniConsentiAperturaAllUsers As Boolean,
                                             SwAutorizzatoPerPostazioniConsentiAperturaSelfService As Boolean,
                                             SwAutorizzatoPerOggettiHardware As Boolean,
                                             SwAutorizzatoPerOggettiHardwareConsentiAperturaAllUsers As Boolean,
                                             SwAutorizzatoPerOggettiHardwareConsentiAperturaSelfService As Boolean,
                                             NoteTipoProblema1 As String)

        ' The version is cached on the first call as elsewhere, even though this method does not
        ' branch on it.
        If VersioneRidottaDataBase_internal Is Nothing Then
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If

        With VersioneRidottaDataBase_internal

            ' A new SP35 object is created for this single call, using the shared connection
            ' timeout.
            Dim NuovaClass35 As New SP35(ConnectionTimeOut_internal)
            ' Arguments are positional and almost all Boolean. Inserting, removing or swapping a
            ' switch here or in the signature compiles without error and shifts every later switch
            ' onto the wrong parameter. For example, swapping the two "ConsentiApertura" switches
            ' of a group would invert which opening mode each one controls.
            NuovaClass35.SPTipoProblema1CreaOModifica350(NomeServer, NomeDataBase, SwTestaDirittiEsecuzione, SIDOrganizzazione,
                                                         SIDTipoProblema1, DescrizioneTipoProblema1,
                                                         SwDisabled,
                                                         SwUtilizzabileSenzaFornitoreEContratto,
                                                         SwUtilizzabileConFornitoreEContratto,
                                                         SwAutorizzaFornitoreEContrattoPredefinitiSuOggetto,
                                                         SwAutorizzaGruppoSupportoPredefinitoSuOggettoAAssegnazione,
                                                         SwAutorizzaGruppoSupportoPredefinitoSuOggettoAChiusura,
                                                         SwIlTicketRichiedeApprovazioneEsplicita,
                                                         SwAutorizzaGruppoSupportoPredefinitoSuOggettoAApprovazione,
                                                         SwAutorizzatoPerServiziEnterprise,
                                                         SwAutorizzatoPerServiziEnterpriseConsentiAperturaAllUsers,
                                                         SwAutorizzatoPerServiziEnterpriseConsentiAperturaSelfService,
                                                         SwAutorizzatoPerPostazioni,
                                                         SwAutorizzatoPerPostazioniOggettiHardwareContenuti,
                                                         SwAutorizzatoPerPostazioniConsentiAperturaAllUsers,
                                                         SwAutorizzatoPerPostazioniConsentiAperturaSelfService,
                                                         SwAutorizzatoPerOggettiHardware,
                                                         SwAutorizzatoPerOggettiHardwareConsentiAperturaAllUsers,
                                                         SwAutorizzatoPerOggettiHardwareConsentiAperturaSelfService,
                                                         NoteTipoProblema1)

            ' The outcome of SP35 is reported through ImpostaValoriDiErrore, the same as for every
            ' other entry point.
            ImpostaValoriDiErrore(NuovaClass35.ErroreProcedura, NuovaClass35.DescrizioneErrore, NuovaClass35.NumeroErroreProcedura)
            Exit Sub


        End With
    End Sub

End Class
