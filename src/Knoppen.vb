''' <summary>
''' Holds five settable values for one entry: an integer count in aantal and the strings Index,
''' Icon, text and Open. Each property only reads or writes its own private backing field, with no
''' checks or conversion. Unset strings therefore stay Nothing and aantal stays 0 until a caller
''' assigns them.
''' </summary>
Public Class Knoppen
    Private _aantal As Integer
    Private _Index As String
    Private _Icon As String
    Private _text As String
    Private _Open As String

    Public Property aantal() As Integer
        Get
            Return _aantal
        End Get
        Set(ByVal value As Integer)
            _aantal = value
        End Set
    End Property

    Public Property Index() As String
        Get
            Return _Index
        End Get
        Set(ByVal value As String)
            _Index = value
        End Set
    End Property

    Public Property Icon() As String
        Get
            Return _Icon
        End Get
        Set(ByVal value As String)
            _Icon = value
        End Set
    End Property

    Public Property text() As String
        Get
            Return _text
        End Get
        Set(ByVal value As String)
            _text = value
        End Set
    End Property

    Public Property Open() As String
        Get
            Return _Open
        End Get
        Set(ByVal value As String)
            _Open = value
        End Set
    End Property

End Class
