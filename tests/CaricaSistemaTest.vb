Imports System.Reflection
Imports System.Windows.Forms
Imports LanleRix.Forms
Imports LanleRix.StoredProcedures
Imports LanleRix.Struttura

''' <summary>
''' 012 Asset, the tree loaders: a database that is not enterprise, already built, is
''' reloaded toward a supplier to expand (Asset.AAA_CaricaSistema): only its suppliers are loaded again, with no
''' enterprise service groups to reload, and the hourglass is put back. With no SQL Server only the
''' connection message shows.
''' </summary>
Public Class CaricaSistemaTest

    <Xunit.Fact>
    Public Sub RicaricaDiUnDatabaseNonEnterpriseCaricaSoloIFornitori()
        Using Struttura As New Asset
            Dim Organizzazione As Guid = Guid.NewGuid()
            Dim Sistema As TreeNode = Struttura.Albero.Nodes.Add("Sistema")
            Sistema.Tag = New TipoNodo(TipoNodoAlberoStruttura.Sistema) With {.NomeServer = "np:nessuno", .NomeDataBase = "LanleRix", .VersioneDataBase = New Version(3, 5, 1), .ConfigurazioneLanleRix = ConfigurazioneLanleRix.STANDARD, .SIDOrganizzazione = Organizzazione}
            Sistema.Nodes.Add("Fornitori").Tag = New TipoNodo(TipoNodoAlberoStruttura.Fornitori) With {.NomeServer = "np:nessuno", .NomeDataBase = "LanleRix", .VersioneDataBase = New Version(3, 5, 1), .SIDOrganizzazione = Organizzazione}
            Dim Fornitore As New TreeNode("Fornitore") With {.Tag = New TipoNodo(TipoNodoAlberoStruttura.Fornitore) With {.SIDOrganizzazione = Organizzazione}}
            Dim Clessidre As Integer
            AddHandler Struttura.MostraCursoreClessidra, Sub() Clessidre += 1
            AddHandler Struttura.MostraCursoreDefault, Sub() Clessidre -= 1
            Dim CaricaSistema As MethodInfo = GetType(Asset).GetMethod("AAA_CaricaSistema", BindingFlags.NonPublic Or BindingFlags.Instance)
            Xunit.Assert.Single(FinestreDiProva.Messaggi(Sub() CaricaSistema.Invoke(Struttura, {Sistema, Fornitore})))
            Xunit.Assert.Equal(0, Clessidre)
        End Using
    End Sub

End Class
