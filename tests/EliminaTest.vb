Imports System.Windows.Forms
Imports LanleRix.Forms
Imports LanleRix.StoredProcedures

''' <summary>
''' Elimina on a node of the structure tree (012 Asset), built as its loader
''' builds it, asks and then calls the procedure of 011 SP that removes what the node stands for. With
''' no SQL Server the procedure ends on its connection error, shown in a second message box.
''' </summary>
Public Class EliminaTest

    ' While it is the thread's culture, records the procedures of SP on the stack whenever its text
    ' rules are read. With no SQL Server a procedure that routes by the database's version takes the
    ' oldest route, whose class looks up the name of the object it calls in upper case (String.ToUpper
    ' reads the rules); a procedure with a 3.5 route alone leaves no trace.
    Private Class Sonda
        Inherits Globalization.CultureInfo
        Friend ReadOnly Raggiunte As New SortedSet(Of String)
        Sub New()
            MyBase.New(Threading.Thread.CurrentThread.CurrentCulture.Name)
        End Sub
        Public Overrides ReadOnly Property TextInfo As Globalization.TextInfo
            Get
                For Each F In New Diagnostics.StackTrace().GetFrames()
                    If F.GetMethod()?.DeclaringType Is GetType(SP) Then Raggiunte.Add(F.GetMethod().Name)
                Next
                Return MyBase.TextInfo
            End Get
        End Property
    End Class

    ' Builds the node with a new value in each member of its Tag named in Membri (an operator's NT SID
    ' as the 3.5 loaders write it), right-clicks it, clicks Elimina and answers Yes; returns the windows
    ' opened and the procedures of SP reached.
    Private Shared Function Elimina(Tipo As String, Versione As String, Membri As String) As String
        Dim Esito As String = Nothing
        MenuAlberoStrutturaTest.ConAlbero(
            Sub(Struttura)
                Dim N As TreeNode = MenuAlberoStrutturaTest.Nodo(Struttura.Albero.Nodes, Tipo, Versione)
                For Each Membro In Membri.Split({" "c}, StringSplitOptions.RemoveEmptyEntries)
                    Dim Campo = GetType(TipoNodo).GetField(Membro)
                    Campo.SetValue(N.Tag, If(Campo.FieldType Is GetType(String), "0x010500000000000515000000A1", CObj(Guid.NewGuid)))
                Next
                Dim Prima = Threading.Thread.CurrentThread.CurrentCulture, Probe As New Sonda
                Threading.Thread.CurrentThread.CurrentCulture = Probe
                Try
                    Esito = String.Join(" ", MenuAlberoStrutturaTest.Clic(N, "CTMenuStripAssetElimina", DialogResult.Yes).Concat(Probe.Raggiunte))
                Finally
                    Threading.Thread.CurrentThread.CurrentCulture = Prima
                End Try
            End Sub)
        Return Esito
    End Function

    ' A component of the query tree (the Tag carries its group's SID and an organisation) is
    ' removed from its group, also where the main tree deletes the item of its kind.
    <Xunit.Theory>
    <Xunit.InlineData("Organizzazione", "SIDMacroOrganizzazione SIDOrganizzazione", "SPQueryRentadorMacroOrganizzazioneComponenteElimina")>
    <Xunit.InlineData("Area", "SIDRegione SIDOrganizzazione SIDArea", "SPQueryRentadorRegioneComponenteElimina")>
    <Xunit.InlineData("GruppoSupporto", "SIDTecnico SIDOrganizzazione SIDGruppoSupporto", "SPQueryRentadorTecnicoComponenteElimina")>
    <Xunit.InlineData("DirectoryOperatoriLanleRix", "SIDTecnico SIDOrganizzazione SIDTipoGruppoSupporto1 SIDTipoGruppoSupporto2 SIDGruppoSupporto StringaSIDOperatoreNT", "SPQueryRentadorTecnicoComponenteElimina")>
    <Xunit.InlineData("QGFlag1_OrganizzazioniFlag", "SIDQGFlag1 SIDOrganizzazione SIDFlag1", "SPQueryRentadorFlag1ComponenteElimina")>
    <Xunit.InlineData("Flag2", "SIDQGFlag2 SIDOrganizzazione SIDFlag2", "SPQueryRentadorFlag2ComponenteElimina")>
    <Xunit.InlineData("Flag3", "SIDQGFlag3 SIDOrganizzazione SIDFlag3", "SPQueryRentadorFlag3ComponenteElimina")>
    Public Sub ComponenteEsceDalGruppo(Tipo As String, Membri As String, Procedura As String)
        Xunit.Assert.Equal("MessageBoxForm MessageBoxForm " & Procedura, Elimina(Tipo, "3.5.1", Membri))
    End Sub

    ' A group of the query tree is deleted with its own SID.
    <Xunit.Theory>
    <Xunit.InlineData("MacroOrganizzazione", "SIDMacroOrganizzazione", "SPQueryRentadorMacroOrganizzazioneElimina")>
    <Xunit.InlineData("Regione", "SIDRegione", "SPQueryRentadorRegioneElimina")>
    <Xunit.InlineData("Tecnico", "SIDTecnico", "SPQueryRentadorTecnicoElimina")>
    <Xunit.InlineData("QGFlag1", "SIDQGFlag1", "SPQueryRentadorFlag1Elimina")>
    <Xunit.InlineData("QGFlag2", "SIDQGFlag2", "SPQueryRentadorFlag2Elimina")>
    <Xunit.InlineData("CategoriaAssetPerSerialNumber", "SIDQGFlag3", "SPQueryRentadorFlag3Elimina")>
    Public Sub GruppoEliminato(Tipo As String, Membro As String, Procedura As String)
        Xunit.Assert.Equal("MessageBoxForm MessageBoxForm " & Procedura, Elimina(Tipo, "3.0.2", Membro))
    End Sub

    ' The main tree's flag-3 values, support-group operators, organisations, suspension types,
    ' operating-plan types and drafts, and a hardware model's documents reach their procedure (those
    ' of 3.5 alone show only its error); folders and documents of their kind that are not those items
    ' do nothing.
    <Xunit.Theory>
    <Xunit.InlineData("Flag3", "3.5.1", "SIDOrganizzazione SIDFlag3", "MessageBoxForm MessageBoxForm SPFlag3Elimina")>
    <Xunit.InlineData("Flag3", "3.5.1", "", "")>
    <Xunit.InlineData("Operatore", "3.5.1", "SIDOrganizzazione SIDTipoGruppoSupporto1 SIDTipoGruppoSupporto2 SIDGruppoSupporto StringaSIDOperatoreNT", "MessageBoxForm MessageBoxForm SPOperatoreElimina")>
    <Xunit.InlineData("Organizzazione", "3.5.1", "SIDOrganizzazione", "MessageBoxForm MessageBoxForm SPOrganizzazioneElimina_ASYNC")>
    <Xunit.InlineData("Organizzazione250", "2.5.0", "SIDOrganizzazione", "MessageBoxForm MessageBoxForm SPOrganizzazioneElimina_ASYNC")>
    <Xunit.InlineData("TipoSospensione", "3.5.1", "SIDOrganizzazione SIDSospensione", "MessageBoxForm MessageBoxForm SPSospensioneElimina")>
    <Xunit.InlineData("TipoSospensione", "3.5.1", "SIDOrganizzazione", "")>
    <Xunit.InlineData("TipoPianoOperativo1", "3.5.1", "SIDOrganizzazione SIDTipoPianoOperativo1", "MessageBoxForm MessageBoxForm")>
    <Xunit.InlineData("TipoPianoOperativo2", "3.5.1", "SIDOrganizzazione SIDTipoPianoOperativo1 SIDTipoPianoOperativo2", "MessageBoxForm MessageBoxForm")>
    <Xunit.InlineData("TipoPianoOperativo3", "3.5.1", "SIDOrganizzazione SIDTipoPianoOperativo1 SIDTipoPianoOperativo2 SIDTipoPianoOperativo3", "MessageBoxForm MessageBoxForm")>
    <Xunit.InlineData("TipoPianoOperativoBozze", "3.5.1", "SIDOrganizzazione SIDTipoPianoOperativo1 SIDTipoPianoOperativo2 SIDTipoPianoOperativo3", "MessageBoxForm MessageBoxForm")>
    <Xunit.InlineData("Documento", "3.5.1", "SIDOrganizzazione SIDTipoHardware SIDProduttoreHardware SIDModelloHardware SIDDocumento", "MessageBoxForm MessageBoxForm SPDocumentoModelloHardwareElimina")>
    <Xunit.InlineData("Documento", "3.5.1", "SIDOrganizzazione SIDGruppoDiServizi SIDServizioEnterprise SIDDocumento", "")>
    Public Sub VoceDelloAlberoEliminata(Tipo As String, Versione As String, Membri As String, Atteso As String)
        Xunit.Assert.Equal(Atteso, Elimina(Tipo, Versione, Membri))
    End Sub

    ' Cost centres below 3.5 reach the procedures of their version, from 3.5 the 3.5 ones.
    <Xunit.Theory>
    <Xunit.InlineData("TipoCentroCosto", "3.0.2", "MessageBoxForm MessageBoxForm SPCostoElimina")>
    <Xunit.InlineData("CentroSubCosto", "2.5.0", "MessageBoxForm MessageBoxForm SPSubCostoElimina")>
    <Xunit.InlineData("CentroSubSubCosto", "3.0.3", "MessageBoxForm MessageBoxForm SPSubSubCostoElimina")>
    <Xunit.InlineData("TipoCentroCosto", "3.5.0", "MessageBoxForm MessageBoxForm")>
    Public Sub CentroCostoDellaVersione(Tipo As String, Versione As String, Atteso As String)
        Xunit.Assert.Equal(Atteso, Elimina(Tipo, Versione, "SIDOrganizzazione SIDCentroCosto SIDCentroSubCosto SIDCentroSubSubCosto"))
    End Sub

End Class
