' Routes the licence queries, the demo-emulation setting, the licence expiry date and four scalar
' lookups to the helper class for the database schema. VersioneRidottaLetta reads the full version
' once and keeps it, along with a major.minor.build copy, in instance fields shared with the rest
' of SP. It returns the copy, so the first server and database it sees decide every later branch.
' Each routed member builds a fresh SP30 or SP35 with the instance timeout, calls the method for
' its version range, and copies the helper's error flag, text and number onto this instance.
' Members served only by SP35 build it directly and never touch the version cache.
Partial Public Class SP

    ''' <summary>
    ''' Public entry points for the licence procedures LX002 and LX008 and for the 3.5 scalar
    ''' functions. Like the other public members they read the database version once per instance
    ''' and hand the call to the class written for that version, then copy its error state. They
    ''' only route: every answer is the one the procedure of that version reads from the database.
    ''' LX002 keeps the parameters of 2.5.9 up to 3.0.0, takes those of 3.0.1 below 3.5.0 and those
    ''' of 3.5.0 from there on; LX008 changes at 3.0.3.
    ''' </summary>
    Private Function VersioneRidottaLetta(ByVal NomeServer As String, ByVal NomeDataBase As String) As Version
        ' The cache is filled only while the reduced field is Nothing, and nothing here resets it.
        ' A later call that names a different server or database still gets the first database's
        ' version.
        If VersioneRidottaDataBase_internal Is Nothing Then
            VersioneCompletaDataBase_internal = VersioneCompletaDatabase(NomeServer, NomeDataBase)
            VersioneRidottaDataBase_internal = New Version(VersioneCompletaDataBase_internal.Major, VersioneCompletaDataBase_internal.Minor, VersioneCompletaDataBase_internal.Build)
        End If
        Return VersioneRidottaDataBase_internal
    End Function

    Public Function LX002_LicenzaLanleRix(ByVal NomeServer As String, ByVal NomeDataBase As String) As Boolean
        ' Traced: 2.5.9 and 3.0.0 are below 3.0.1 and take the 300 call. 3.0.1 and 3.2.0 fail the
        ' first test and pass the second, so they take the 301 call. 3.5.0 and above reach SP35.
        Select Case VersioneRidottaLetta(NomeServer, NomeDataBase)
            Case Is < New Version(3, 0, 1)
                ' Both pre-3.5 ranges use SP30 and differ only in the method suffix.
                Dim S As New SP30(ConnectionTimeOut_internal)
                ' If the helper call throws, the next line never runs: the exception reaches the
                ' caller and this instance keeps the error values of its previous call.
                LX002_LicenzaLanleRix = S.LX002_LicenzaLanleRix300(NomeServer, NomeDataBase)
                ' CInt converts SP30's error number to Integer, while the SP35 branches pass
                ' theirs unconverted. A value outside the Integer range would make CInt throw an
                ' OverflowException instead of reporting the error.
                ImpostaValoriDiErrore(S.ErroreProcedura, S.DescrizioneErrore, CInt(S.NumeroErroreProcedura))
            Case Is < New Version(3, 5, 0)
                Dim S As New SP30(ConnectionTimeOut_internal)
                LX002_LicenzaLanleRix = S.LX002_LicenzaLanleRix301(NomeServer, NomeDataBase)
                ImpostaValoriDiErrore(S.ErroreProcedura, S.DescrizioneErrore, CInt(S.NumeroErroreProcedura))
            Case Else
                Dim S As New SP35(ConnectionTimeOut_internal)
                LX002_LicenzaLanleRix = S.LX002_LicenzaLanleRix350(NomeServer, NomeDataBase)
                ImpostaValoriDiErrore(S.ErroreProcedura, S.DescrizioneErrore, S.NumeroErroreProcedura)
        End Select
    End Function

    ''' <summary>
    ''' The edition the licence stored in the database grants, without the demo emulation.
    ''' </summary>
    Public Function LX002_DatabaseLeggiConfigurazioneApplicazioneReale(ByVal NomeServer As String, ByVal NomeDataBase As String) As ConfigurazioneLanleRix
        Select Case VersioneRidottaLetta(NomeServer, NomeDataBase)
            Case Is < New Version(3, 0, 1)
                Dim S As New SP30(ConnectionTimeOut_internal)
                ' The ConfigurazioneLanleRix value is returned exactly as the helper gives it;
                ' nothing here maps or checks it.
                LX002_DatabaseLeggiConfigurazioneApplicazioneReale = S.LX002_ConfigurazioneApplicazioneReale300(NomeServer, NomeDataBase)
                ImpostaValoriDiErrore(S.ErroreProcedura, S.DescrizioneErrore, CInt(S.NumeroErroreProcedura))
            Case Is < New Version(3, 5, 0)
                Dim S As New SP30(ConnectionTimeOut_internal)
                LX002_DatabaseLeggiConfigurazioneApplicazioneReale = S.LX002_ConfigurazioneApplicazioneReale301(NomeServer, NomeDataBase)
                ImpostaValoriDiErrore(S.ErroreProcedura, S.DescrizioneErrore, CInt(S.NumeroErroreProcedura))
            Case Else
                Dim S As New SP35(ConnectionTimeOut_internal)
                LX002_DatabaseLeggiConfigurazioneApplicazioneReale = S.LX002_LeggiConfigurazioneApplicazioneReale350(NomeServer, NomeDataBase)
                ImpostaValoriDiErrore(S.ErroreProcedura, S.DescrizioneErrore, S.NumeroErroreProcedura)
        End Select
    End Function

    ''' <summary>
    ''' The edition the program works as: the licensed one, or under a demo licence the edition
    ''' the demo emulates (EmulazioneDemo).
    ''' </summary>
    Public Function LX002_DatabaseLeggiConfigurazioneApplicazioneVirtuale(ByVal NomeServer As String, ByVal NomeDataBase As String) As ConfigurazioneLanleRix
        ' Uses the same version ranges as the real-edition reader, so on any database both
        ' questions are answered by procedures of the same generation.
        Select Case VersioneRidottaLetta(NomeServer, NomeDataBase)
            Case Is < New Version(3, 0, 1)
                Dim S As New SP30(ConnectionTimeOut_internal)
                LX002_DatabaseLeggiConfigurazioneApplicazioneVirtuale = S.LX002_DatabaseLeggiConfigurazioneApplicazione300(NomeServer, NomeDataBase)
                ImpostaValoriDiErrore(S.ErroreProcedura, S.DescrizioneErrore, CInt(S.NumeroErroreProcedura))
            Case Is < New Version(3, 5, 0)
                Dim S As New SP30(ConnectionTimeOut_internal)
                LX002_DatabaseLeggiConfigurazioneApplicazioneVirtuale = S.LX002_DatabaseLeggiConfigurazioneApplicazione301(NomeServer, NomeDataBase)
                ImpostaValoriDiErrore(S.ErroreProcedura, S.DescrizioneErrore, CInt(S.NumeroErroreProcedura))
            Case Else
                Dim S As New SP35(ConnectionTimeOut_internal)
                LX002_DatabaseLeggiConfigurazioneApplicazioneVirtuale = S.LX002_DatabaseLeggiConfigurazioneApplicazioneVirtuale350(NomeServer, NomeDataBase)
                ImpostaValoriDiErrore(S.ErroreProcedura, S.DescrizioneErrore, S.NumeroErroreProcedura)
        End Select
    End Function

    Public Function LX002_StringaLicenza(ByVal NomeServer As String, ByVal NomeDataBase As String) As String
        Select Case VersioneRidottaLetta(NomeServer, NomeDataBase)
            Case Is < New Version(3, 0, 1)
                Dim S As New SP30(ConnectionTimeOut_internal)
                ' The string is returned exactly as the helper gives it, with no processing in
                ' this method.
                LX002_StringaLicenza = S.LX002_StringaLicenza300(NomeServer, NomeDataBase)
                ImpostaValoriDiErrore(S.ErroreProcedura, S.DescrizioneErrore, CInt(S.NumeroErroreProcedura))
            Case Is < New Version(3, 5, 0)
                Dim S As New SP30(ConnectionTimeOut_internal)
                LX002_StringaLicenza = S.LX002_StringaLicenza301(NomeServer, NomeDataBase)
                ImpostaValoriDiErrore(S.ErroreProcedura, S.DescrizioneErrore, CInt(S.NumeroErroreProcedura))
            Case Else
                Dim S As New SP35(ConnectionTimeOut_internal)
                LX002_StringaLicenza = S.LX002_StringaLicenza350(NomeServer, NomeDataBase)
                ImpostaValoriDiErrore(S.ErroreProcedura, S.DescrizioneErrore, S.NumeroErroreProcedura)
        End Select
    End Function

    Public Function LX002_NumeroOggettiAggiornabili(ByVal NomeServer As String, ByVal NomeDataBase As String) As Integer
        Select Case VersioneRidottaLetta(NomeServer, NomeDataBase)
            Case Is < New Version(3, 0, 1)
                Dim S As New SP30(ConnectionTimeOut_internal)
                LX002_NumeroOggettiAggiornabili = S.LX002_NumeroOggettiAggiornabili300(NomeServer, NomeDataBase)
                ImpostaValoriDiErrore(S.ErroreProcedura, S.DescrizioneErrore, CInt(S.NumeroErroreProcedura))
            Case Is < New Version(3, 5, 0)
                Dim S As New SP30(ConnectionTimeOut_internal)
                LX002_NumeroOggettiAggiornabili = S.LX002_NumeroOggettiAggiornabili301(NomeServer, NomeDataBase)
                ImpostaValoriDiErrore(S.ErroreProcedura, S.DescrizioneErrore, CInt(S.NumeroErroreProcedura))
            Case Else
                Dim S As New SP35(ConnectionTimeOut_internal)
                LX002_NumeroOggettiAggiornabili = S.LX002_NumeroOggettiAggiornabili350(NomeServer, NomeDataBase)
                ImpostaValoriDiErrore(S.ErroreProcedura, S.DescrizioneErrore, S.NumeroErroreProcedura)
        End Select
    End Function

    ''' <summary>
    ''' Only the 3.5 procedure returns the expiry date, so every version goes to it.
    ''' </summary>
    Public Function LX002_DataScadenzaLicenza(ByVal NomeServer As String, ByVal NomeDataBase As String) As System.Data.SqlTypes.SqlDateTime
        ' Because VersioneRidottaLetta is not called, this member neither reads nor fills the
        ' version cache. If it is the first call on an instance, the next routed call still
        ' performs the version query.
        Dim S As New SP35(ConnectionTimeOut_internal)
        ' The SqlDateTime result can stand for a database NULL through IsNull, and reading Value
        ' on a null one throws SqlNullValueException, so callers test IsNull first.
        LX002_DataScadenzaLicenza = S.LX002_DataScadenzaLicenza350(NomeServer, NomeDataBase)
        ImpostaValoriDiErrore(S.ErroreProcedura, S.DescrizioneErrore, S.NumeroErroreProcedura)
    End Function

    Public Sub LX008_ImpostaEmulazioneDemo(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal VersioneDemo As ConfigurazioneLanleRix)
        ' Traced: 3.0.2 is below 3.0.3 and still takes the 300 call, 3.0.3 and 3.4.0 take the 303
        ' call, and 3.5.0 on takes SP35.
        Select Case VersioneRidottaLetta(NomeServer, NomeDataBase)
            Case Is < New Version(3, 0, 3)
                Dim S As New SP30(ConnectionTimeOut_internal)
                ' VersioneDemo is forwarded unchanged to all three variants. It has the same
                ' ConfigurazioneLanleRix type that the two edition readers return.
                S.LX008_ImpostaEmulazioneDemo300(NomeServer, NomeDataBase, VersioneDemo)
                ImpostaValoriDiErrore(S.ErroreProcedura, S.DescrizioneErrore, CInt(S.NumeroErroreProcedura))
            Case Is < New Version(3, 5, 0)
                Dim S As New SP30(ConnectionTimeOut_internal)
                S.LX008_ImpostaEmulazioneDemo303(NomeServer, NomeDataBase, VersioneDemo)
                ImpostaValoriDiErrore(S.ErroreProcedura, S.DescrizioneErrore, CInt(S.NumeroErroreProcedura))
            Case Else
                Dim S As New SP35(ConnectionTimeOut_internal)
                S.LX008_ImpostaEmulazioneDemo350(NomeServer, NomeDataBase, VersioneDemo)
                ImpostaValoriDiErrore(S.ErroreProcedura, S.DescrizioneErrore, S.NumeroErroreProcedura)
        End Select
    End Sub

    ' The scalar functions below exist only from 3.5 on, so every version goes to SP35.

    Public Function FNConnectorName(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal GUIDConnettore As Guid) As String
        ' Like LX002_DataScadenzaLicenza, these functions build SP35 without calling
        ' VersioneRidottaLetta, so they neither need nor fill the version cache.
        Dim S As New SP35(ConnectionTimeOut_internal)
        FNConnectorName = S.FNConnectorName350(NomeServer, NomeDatabase, GUIDConnettore)
        ImpostaValoriDiErrore(S.ErroreProcedura, S.DescrizioneErrore, S.NumeroErroreProcedura)
    End Function

    Public Function FNTicketStatus(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal SIDOrganizzazione As Guid, ByVal SIDTipoChiamata As Guid, ByVal AnnoRiferimento As Short, ByVal NumeroChiamata As Integer) As StatusChiamata
        Dim S As New SP35(ConnectionTimeOut_internal)
        ' The organisation GUID, call-type GUID, year and number go through in the same order in
        ' all three ticket functions. The two GUIDs share a type, so swapping them would compile
        ' unnoticed.
        FNTicketStatus = S.FNTicketStatus350(NomeServer, NomeDatabase, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata)
        ImpostaValoriDiErrore(S.ErroreProcedura, S.DescrizioneErrore, S.NumeroErroreProcedura)
    End Function

    Public Function FNSuspensionTotalTime(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal SIDOrganizzazione As Guid, ByVal SIDTipoChiamata As Guid, ByVal AnnoRiferimento As Short, ByVal NumeroChiamata As Integer) As Integer
        Dim S As New SP35(ConnectionTimeOut_internal)
        FNSuspensionTotalTime = S.FNSuspensionTotalTime350(NomeServer, NomeDatabase, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata)
        ImpostaValoriDiErrore(S.ErroreProcedura, S.DescrizioneErrore, S.NumeroErroreProcedura)
    End Function

    Public Function FNProcessingTotalTime(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal SIDOrganizzazione As Guid, ByVal SIDTipoChiamata As Guid, ByVal AnnoRiferimento As Short, ByVal NumeroChiamata As Integer) As Integer
        Dim S As New SP35(ConnectionTimeOut_internal)
        FNProcessingTotalTime = S.FNProcessingTotalTime350(NomeServer, NomeDatabase, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata)
        ImpostaValoriDiErrore(S.ErroreProcedura, S.DescrizioneErrore, S.NumeroErroreProcedura)
    End Function

End Class
