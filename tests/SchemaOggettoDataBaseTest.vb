' Builds a view description whose only varying argument is the deletion version, then checks that
' it counts as deleted at and after that version but not before, that 0.0.0 never deletes it, and
' its type letter.
Imports LanleRix.StoredProcedures
Imports Xunit

Public Class SchemaOggettoDataBaseTest

    Private Shared Function Oggetto(Eliminazione As Version) As SchemaOggettoDataBase
        Return New SchemaOggettoDataBase(TipoOggetto.VIEW, 1, "VWProva", "", 0, New String() {"script"}, "", "", New Version(3, 5, 0), New Version(3, 0, 0), Eliminazione)
    End Function

    <Fact>
    Public Sub OggettoEliminatoDallaVersioneDiEliminazioneInPoi()
        Dim O = Oggetto(New Version(2, 1, 0))
        Assert.True(O.SwOggettoEliminato(New Version(2, 1, 0)))
        Assert.False(O.SwOggettoEliminato(New Version(2, 0, 9)))
        Assert.False(Oggetto(New Version(0, 0, 0)).SwOggettoEliminato(New Version(9, 9, 9)))
        Assert.Equal("V", O.TipoOggettoStringa)
    End Sub

End Class
