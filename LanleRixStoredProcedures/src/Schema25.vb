' Partial class holding a fixed 2.5.9 version and an empty list.
Imports System
Imports System.Collections
Imports System.Data.SqlClient

Partial Public Class Schema25
    ''' <summary>
    ''' Revision is left undefined, so it reads as -1.
    ''' </summary>
    Private VersioneSchema_internal As New Version(2, 5, 9)
    ''' <summary>
    ''' ArrayList accepts any element type, duplicates and Nothing.
    ''' </summary>
    Private ElencoOggettiInterno As New ArrayList

End Class
