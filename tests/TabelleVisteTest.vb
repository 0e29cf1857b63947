' Generates SQL script text from a table class and a view class for given versions and checks
' fragments of it without any database. The first test cuts out the dbo.Tmp_StoricoChiamate
' definition, then searches the whole script for the copy statement.
Imports LanleRix.StoredProcedures
Imports Xunit

''' <summary>
''' 011 table and view scripts: the text the DBM sends to SQL Server.
''' </summary>
Public Class TabelleVisteTest

    <Fact>
    Public Sub StoricoChiamate259CopiaDaUnaSolaTabellaNelleColonneDiTmp()
        Dim Script = New Tabella_StoricoChiamate(New Version(3, 5, 1)).ScriptServicePack_2_5_9()
        ' IndexOf returns -1 when the text is absent, making Substring throw, so a missing block
        ' fails the test.
        Dim Tmp = Script.Substring(Script.IndexOf("CREATE TABLE dbo.Tmp_StoricoChiamate"))
        Tmp = Tmp.Substring(0, Tmp.IndexOf(") ON [PRIMARY]"))
        Assert.Contains("[UltimoProgressivoModifica] [int] NOT NULL", Tmp)
        Assert.Contains("[UltimoProgressivoSospensione] [int] NOT NULL", Tmp)
        Assert.Contains("DataModifica, 0, 0         FROM dbo.StoricoChiamate WITH (HOLDLOCK TABLOCKX)')       DROP TABLE", Script)
    End Sub

    <Fact>
    Public Sub HardwareInPostazioniMie302MostraSoloLePostazioniDelChiamante()
        Dim Script = New View_VWElencoHardwareInPostazioniMie_ELIMINATA(New Version(3, 0, 2)).ScriptServicePack_3_0_2()
        Assert.EndsWith(" where Postazioni.SIDUtenteDominioAssociato = suser_sid()", Script)
    End Sub

End Class
