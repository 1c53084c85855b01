''' <summary>
''' Holds one place's name, zip code, default flag and dictionary index, plus its own Weather
''' object; UpdateWeather hands the stored zip code to that object's Update.
''' </summary>
Public Class Location
    Dim _name As String, _zipcode As String, _default As Boolean

    ''' <summary>
    ''' Every instance starts with its own Weather, so UpdateWeather can run before the Weather
    ''' setter is ever used.
    ''' </summary>
    Dim _weather As New Weather
    Public Property Weather() As Weather
        Get
            Return _weather
        End Get
        Set(ByVal Value As Weather)
            _weather = Value
        End Set
    End Property

    Dim _index As Integer
    ''' <summary>
    ''' LocationDictionary.Add sets this to the key the location is stored under.
    ''' </summary>
    Public Property Index() As Integer
        Get
            Return _index
        End Get
        Set(ByVal Value As Integer)
            _index = Value
        End Set
    End Property

    Public Property isDefault() As Boolean
        Get
            Return _default
        End Get
        Set(ByVal Value As Boolean)
            _default = Value
        End Set
    End Property

    Public Property Name() As String
        Get
            Return _name
        End Get
        Set(ByVal Value As String)
            _name = Value
        End Set
    End Property
    Public Property ZipCode() As String
        Get
            Return _zipcode
        End Get
        Set(ByVal Value As String)
            _zipcode = Value
        End Set
    End Property
    Public Sub UpdateWeather()
        ' A location built with the empty constructor passes Nothing here until ZipCode is set.
        _weather.Update(_zipcode)
    End Sub

    Public Sub New(ByVal Name As String, ByVal ZipCode As String)
        _name = Name
        _zipcode = ZipCode
        _default = False
    End Sub
    ''' <summary>
    ''' Leaves name and zip code Nothing and the default flag False.
    ''' </summary>
    Public Sub New()

    End Sub
End Class
