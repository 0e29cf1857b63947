''' <summary>
''' Oggetto che incapsula le proprieta' degli oggetti gestiti dal componente SOFTWARE
''' </summary>
Public Class OggettoHardwareComponenteSoftware

    ''' <summary>
    ''' The string fields start empty and their setters turn Nothing into "".
    ''' InstallDateStringa_internal is the exception: it has no initializer and stays Nothing until
    ''' its setter first runs.
    ''' </summary>
    Private SoftwareProvider_internal As String = ""
    Private Aggiornamento_internal As Boolean = False
    Private SystemComponent_internal As Boolean = False
    Private Publisher_internal As String = ""
    ''' <summary>
    ''' VersionMajor and VersionMinor are plain integers that accept any value, and nothing in this
    ''' class keeps them in step with DisplayVersion.
    ''' </summary>
    Private VersionMajor_internal As Integer = 0
    Private VersionMinor_internal As Integer = 0
    Private Descrizione_internal As String = ""
    Private ProductID_internal As String = ""
    ''' <summary>
    ''' InstallDate has no setter of its own and is only derived inside the InstallDateStringa
    ''' setter. DateTime.MinValue stands for both "not set yet" and "text could not be parsed".
    ''' </summary>
    Private InstallDate_internal As DateTime = DateTime.MinValue
    Private InstallDateStringa_internal As String
    Private DisplayVersion_internal As String = ""

    Public Property SoftwareProvider() As String
        Get
            Return SoftwareProvider_internal
        End Get
        Set(ByVal value As String)
            ' Nothing becomes an empty string, as in the other string setters.
            If value IsNot Nothing Then
                Me.SoftwareProvider_internal = value
            Else
                Me.SoftwareProvider_internal = ""
            End If
        End Set
    End Property

    Public Property Aggiornamento() As Boolean
        Get
            Return Aggiornamento_internal
        End Get
        Set(ByVal value As Boolean)
            Me.Aggiornamento_internal = value
        End Set
    End Property

    Public Property SystemComponent() As Boolean
        Get
            Return SystemComponent_internal
        End Get
        Set(ByVal value As Boolean)
            Me.SystemComponent_internal = value
        End Set
    End Property

    Public Property Publisher() As String
        Get
            Return Publisher_internal
        End Get
        Set(ByVal value As String)
            If value IsNot Nothing Then
                Me.Publisher_internal = value
            Else
                Me.Publisher_internal = ""
            End If
        End Set
    End Property

    Public Property VersionMajor() As Integer
        Get
            Return VersionMajor_internal
        End Get
        Set(ByVal value As Integer)
            Me.VersionMajor_internal = value
        End Set
    End Property

    Public Property VersionMinor() As Integer
        Get
            Return VersionMinor_internal
        End Get
        Set(ByVal value As Integer)
            Me.VersionMinor_internal = value
        End Set
    End Property

    Public Property Descrizione() As String
        Get
            Return Descrizione_internal
        End Get
        Set(ByVal value As String)
            If value IsNot Nothing Then
                Me.Descrizione_internal = value
            Else
                Me.Descrizione_internal = ""
            End If
        End Set
    End Property

    Public Property ProductID() As String
        Get
            Return ProductID_internal
        End Get
        Set(ByVal value As String)
            If value IsNot Nothing Then
                Me.ProductID_internal = value
            Else
                Me.ProductID_internal = ""
            End If
        End Set
    End Property

    ''' <summary>
    ''' This returns the date parsed the last time InstallDateStringa was set, or MinValue if that
    ''' setter never ran.
    ''' </summary>
    Public ReadOnly Property InstallDate() As DateTime
        Get
            Return Me.InstallDate_internal
        End Get
    End Property

    ''' <summary>
    ''' The getter returns the raw text exactly as stored. The setter is the only place that changes
    ''' InstallDate, which it re-derives from that text on every assignment.
    ''' </summary>
    Public Property InstallDateStringa() As String
        Get
            Return Me.InstallDateStringa_internal
        End Get
        Set(ByVal value As String)
            ' Initialising Integer and Double locals to Nothing gives them 0.
            Dim Anno As Integer = Nothing
            Dim Mese As Integer = Nothing
            Dim Giorno As Integer = Nothing
            Dim ValoreNumerico As Double = Nothing

            If value IsNot Nothing Then
                Me.InstallDateStringa_internal = value
            Else
                ' A Nothing value is replaced by the text of Modulo_Comune.DATA_DUMMY_internal.
                ' That text then goes through the same parsing below as any other value.
                Me.InstallDateStringa_internal = LanleRix.StoredProcedures.Modulo_Comune.DATA_DUMMY_internal.ToString
            End If

            ' Text containing a backslash, a slash or a dash goes to CDate, which follows the current
            ' culture; any parse failure gives DateTime.MinValue.
            If (Me.InstallDateStringa_internal.Contains("\") Or Me.InstallDateStringa_internal.Contains("/") Or Me.InstallDateStringa_internal.Contains("-")) Then
                Try
                    Me.InstallDate_internal = CDate(Me.InstallDateStringa_internal)
                Catch ex As Exception
                    Me.InstallDate_internal = DateTime.MinValue
                End Try

            Else
                Try
                    ' Val reads only the leading numeric part of the text and returns 0 when there
                    ' is none. For example, "123abc" gives 123 and "abc" gives 0.
                    ValoreNumerico = Val(Me.InstallDateStringa_internal)
                Catch ex As Exception
                    ValoreNumerico = 0
                End Try

                ' Text that evaluates to zero or has no leading number skips all parsing and
                ' leaves InstallDate at MinValue.
                If Val(ValoreNumerico) <> 0 Then

                    ' Only a total length of 6 or 8 characters is parsed. Any other length, such
                    ' as 5 or 10 characters, ends with MinValue.
                    If (Len(Me.InstallDateStringa_internal) = 6 Or Len(Me.InstallDateStringa_internal) = 8) Then

                        'o AAAAMMGG o MMGGAA
                        Me.InstallDate_internal = DateTime.MinValue

                        ' Six characters are read by position: characters 1-2 become the year with
                        ' "20" put in front, characters 3-4 the month and characters 5-6 the day.
                        If (Len(Me.InstallDateStringa_internal) = 6) Then

                            Anno = Int(Val(Left("20" & Me.InstallDateStringa_internal, 4)))
                            Mese = Int(Val(Mid(Me.InstallDateStringa_internal, 3, 2)))
                            Giorno = Int(Val(Right(Me.InstallDateStringa_internal, 2)))

                            Try

                                ' New DateTime throws for an out-of-range month or day, such as
                                ' month 13 or day 31 in a 30-day month, and the Catch turns that
                                ' into MinValue.
                                Me.InstallDate_internal = New DateTime(Anno, Mese, Giorno)

                            Catch ex As Exception

                                Me.InstallDate_internal = DateTime.MinValue

                            End Try

                        Else

                            ' Eight characters are read as year in characters 1-4, month in 5-6
                            ' and day in 7-8, with the same MinValue fallback on an invalid
                            ' combination.
                            Anno = Int(Val(Left(Me.InstallDateStringa_internal, 4)))
                            Mese = Int(Val(Mid(Me.InstallDateStringa_internal, 5, 2)))
                            Giorno = Int(Val(Right(Me.InstallDateStringa_internal, 2)))

                            Try

                                Me.InstallDate_internal = New DateTime(Anno, Mese, Giorno)

                            Catch ex As Exception

                                Me.InstallDate_internal = DateTime.MinValue

                            End Try

                        End If

                    Else
                        Me.InstallDate_internal = DateTime.MinValue
                        Exit Property

                    End If
                Else

                    Me.InstallDate_internal = DateTime.MinValue

                End If
            End If

        End Set

    End Property

    Public Property DisplayVersion() As String
        Get
            Return DisplayVersion_internal
        End Get
        Set(ByVal value As String)
            ' Nothing becomes an empty string, like the other string setters.
            If value IsNot Nothing Then
                Me.DisplayVersion_internal = value
            Else
                Me.DisplayVersion_internal = ""
            End If
        End Set
    End Property

End Class
