' Carries one mail message's header fields together with its filter outcome as plain read-write
' properties. Each string property reads and writes a fixed slot of the private strValues array,
' while the filter flag and filter option have their own fields.
Imports Priritia.Messaging

Public Class classStructures
    Dim thisHeader As HeaderReader.Header
    ''' <summary>
    ''' Slots: 0 filter ID, 1 message, 2 header, 3 From, 4 To, 5 CC, 6 date, 7 filtered header item,
    ''' 8 subject; no property here reads slots 9 or 10.
    ''' </summary>
    Dim strValues(10) As String
    Dim boolFilter As Boolean
    Dim intFOption As Int32
    Dim strRcpt(100) As String
 
    ''' <summary>
    ''' Array elements start as Nothing, so any string property that has not been set returns
    ''' Nothing.
    ''' </summary>
    Public Property strFilterID() As String
        Get
            Return strValues(0)
        End Get
        Set(ByVal Value As String)
            strValues(0) = Value
        End Set
    End Property
    Public Property boolFilterMessage() As Boolean
        Get
            Return boolFilter
        End Get
        Set(ByVal Value As Boolean)
            boolFilter = Value
        End Set
    End Property
    Public Property intFilterOption() As Int32
        Get
            Return intFOption
        End Get
        Set(ByVal Value As Int32)
            intFOption = Value
        End Set
    End Property
    Public Property strMessage() As String
        Get
            Return strValues(1)
        End Get
        Set(ByVal Value As String)
            strValues(1) = Value
        End Set
    End Property
    Public Property strHeader() As String
        Get
            Return strValues(2)
        End Get
        Set(ByVal Value As String)
            strValues(2) = Value
        End Set
    End Property
    Public Property strFrom() As String
        Get
            Return strValues(3)
        End Get
        Set(ByVal Value As String)
            strValues(3) = Value
        End Set
    End Property
    Public Property strTO() As String
        Get
            Return strValues(4)
        End Get
        Set(ByVal Value As String)
            strValues(4) = Value
        End Set
    End Property
    Public Property strCC() As String
        Get
            Return strValues(5)
        End Get
        Set(ByVal Value As String)
            strValues(5) = Value
        End Set
    End Property
    Public Property strDate() As String
        Get
            Return strValues(6)
        End Get
        Set(ByVal Value As String)
            strValues(6) = Value
        End Set
    End Property
    ''' <summary>
    ''' Subject uses slot 8 and the filtered header item uses slot 7, so declaration order does not
    ''' follow slot order.
    ''' </summary>
    Public Property strSubject() As String
        Get
            Return strValues(8)
        End Get
        Set(ByVal Value As String)
            strValues(8) = Value
        End Set
    End Property
    Public Property strFilteredHeaderItem() As String
        Get
            Return strValues(7)
        End Get
        Set(ByVal Value As String)
            strValues(7) = Value
        End Set
    End Property

End Class
