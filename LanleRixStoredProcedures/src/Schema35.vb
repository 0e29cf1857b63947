' Part of Schema35 holding a fixed 3.5.1 version and one ElementoDatabaseGenerico reference.
Imports LanleRix.Datatypes
Imports LanleRix.Utility
Imports System.Data.SqlClient


Partial Public Class Schema35
    Private mVersioneSchema As New Version(3, 5, 1)
    Private OggettoCorrente As ElementoDatabaseGenerico


End Class
