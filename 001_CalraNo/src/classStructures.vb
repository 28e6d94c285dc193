''' <summary>
''' Keeps one message's filter data, with most text values sharing the strValues array at one fixed
''' index per property, while the filter flag and option have their own typed fields.
''' </summary>
Public Class classStructures
    Private thisHeader As Priritia.Messaging.HeaderReader.Header
    ''' <summary>
    ''' Declared with upper bound 10, so it holds eleven slots (0 to 10); a string property read
    ''' before its slot is set returns Nothing.
    ''' </summary>
    Private strValues(10) As String
    ''' <summary>
    ''' Defaults to False until boolFilterMessage is assigned.
    ''' </summary>
    Private boolFilter As Boolean
    ''' <summary>
    ''' Defaults to 0 until intFilterOption is assigned.
    ''' </summary>
    Private intFOption As Integer
    Private strRcpt(100) As String
#Region "Filter Structure"
    ''' <summary>
    ''' Uses slot 0; setters store values as given, with no checks.
    ''' </summary>
    Public Property strFilterID() As String
        Get
            Return Me.strValues(0)
        End Get
        Set(ByVal Value As String)
            Me.strValues(0) = Value
        End Set
    End Property
    Public Property boolFilterMessage() As Boolean
        Get
            Return Me.boolFilter
        End Get
        Set(ByVal Value As Boolean)
            Me.boolFilter = Value
        End Set
    End Property
    Public Property intFilterOption() As Integer
        Get
            Return Me.intFOption
        End Get
        Set(ByVal Value As Integer)
            Me.intFOption = Value
        End Set
    End Property
    ''' <summary>
    ''' Slots 1 to 6 run in declaration order, from strMessage (1) to strDate (6).
    ''' </summary>
    Public Property strMessage() As String
        Get
            Return Me.strValues(1)
        End Get
        Set(ByVal Value As String)
            Me.strValues(1) = Value
        End Set
    End Property
    Public Property strHeader() As String
        Get
            Return Me.strValues(2)
        End Get
        Set(ByVal Value As String)
            Me.strValues(2) = Value
        End Set
    End Property
    Public Property strFrom() As String
        Get
            Return Me.strValues(3)
        End Get
        Set(ByVal Value As String)
            Me.strValues(3) = Value
        End Set
    End Property
    Public Property strTO() As String
        Get
            Return Me.strValues(4)
        End Get
        Set(ByVal Value As String)
            Me.strValues(4) = Value
        End Set
    End Property
    Public Property strCC() As String
        Get
            Return Me.strValues(5)
        End Get
        Set(ByVal Value As String)
            Me.strValues(5) = Value
        End Set
    End Property
    Public Property strDate() As String
        Get
            Return Me.strValues(6)
        End Get
        Set(ByVal Value As String)
            Me.strValues(6) = Value
        End Set
    End Property
    ''' <summary>
    ''' Subject uses slot 8, not 7, because slot 7 belongs to strFilteredHeaderItem; giving both the
    ''' same index would make each overwrite the other.
    ''' </summary>
    Public Property strSubject() As String
        Get
            Return Me.strValues(8)
        End Get
        Set(ByVal Value As String)
            Me.strValues(8) = Value
        End Set
    End Property
    ''' <summary>
    ''' Stored in slot 7, between strDate (6) and strSubject (8).
    ''' </summary>
    Public Property strFilteredHeaderItem() As String
        Get
            Return Me.strValues(7)
        End Get
        Set(ByVal Value As String)
            Me.strValues(7) = Value
        End Set
    End Property
#End Region
End Class
