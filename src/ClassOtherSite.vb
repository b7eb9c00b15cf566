''' <summary>
''' Simple class to store website info
''' </summary>
Public Class ClassOtherSite
    Private mURL As String
    Private mTitle As String
    Private mscrollLeft As Integer
    Private mscrollTop As Integer
    Private mOrder As Integer = 0
    Private mVerticalScroll As Boolean = False

    ''' <summary>
    ''' The only constructor requires the order value, while URL and title stay Nothing and both
    ''' scroll values stay 0 until they are assigned.
    ''' </summary>
    Public Sub New(ByVal order As Integer)
        mOrder = order
    End Sub

    Public Property URL() As String
        Get
            Return mURL
        End Get
        Set(ByVal Value As String)
            mURL = Value
        End Set
    End Property

    Public Property title() As String
        Get
            Return mTitle
        End Get
        Set(ByVal Value As String)
            mTitle = Value
        End Set
    End Property

    ''' <summary>
    ''' The field behind this is an Integer but the property takes and returns String, so VB
    ''' converts on each set and get: setting "120" stores 120, and setting text that is not a
    ''' number throws on conversion.
    ''' </summary>
    Public Property scrollLeft() As String
        Get
            Return mscrollLeft
        End Get
        Set(ByVal Value As String)
            mscrollLeft = Value
        End Set
    End Property

    Public Property scrollTop() As String
        Get
            Return mscrollTop
        End Get
        Set(ByVal Value As String)
            mscrollTop = Value
        End Set
    End Property

    Public Property Order() As Integer
        Get
            Return mOrder
        End Get
        Set(ByVal Value As Integer)
            mOrder = Value
        End Set
    End Property

    ''' <summary>
    ''' This is False until it is set.
    ''' </summary>
    Public Property verticalscroll() As Boolean
        Get
            Return mVerticalScroll
        End Get
        Set(ByVal Value As Boolean)
            mVerticalScroll = Value
        End Set
    End Property

    ''' <summary>
    ''' Allow the listbox to display the title
    ''' </summary>
    Public Overrides Function ToString() As String
        ' Returns Nothing while no title has been assigned.
        Return mTitle
    End Function
End Class
