' Queries a distance matrix web service for one origin and destination pair and keeps the parsed
' result. cDistanceMatrixService holds the route inputs and builds the request URL from the
' configured base address plus query values from GetModeSTR and GetUnitSystemSTR. It reads the XML
' reply and copies the first distance, duration and optional traffic duration into its
' DistanceMatrixResponse. The Loaded flag is shared state: once it is set, GetDistance returns the
' stored distance, and it only sends a request while Loaded is False. Failures show up as a
' Distance_Value of -1 rather than as exceptions.
Imports System.Net
Imports System.Web
Imports System.IO

#Region "Google Distance Matrix Class"
Public Class cDistanceMatrixService

    ''' <summary>
    ''' Read once from the app setting when the class is first used. The escaped origin is appended
    ''' straight after it, so the setting must end exactly where the origins value begins.
    ''' </summary>
    Public Shared ReadOnly URLService As String = RSModule.GetAppSetting("GMatrix_Address")
    Public Const URLServiceDirections As String = "https://maps.googleapis.com/maps/api/directions/json?origins="

    ''' <summary>
    ''' -1 matches no named mode, so GetModeSTR falls to its Case Else and sends driving.
    ''' </summary>
    Private _TravelMode As DistanceMatrix_TravelMode = -1
    ''' <summary>
    ''' Modo de Busca a de utilizar AUTO, DRIVING, WALKING, BICYCLING
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property TravelMode() As DistanceMatrix_TravelMode
        Get
            Return _TravelMode
        End Get
        Set(ByVal value As DistanceMatrix_TravelMode)
            _TravelMode = value
        End Set
    End Property

    ''' <summary>
    ''' Neither constructor sets this, so a request started with Load = True is always metric; set
    ''' UnitSystem before calling GetDistance to get imperial units.
    ''' </summary>
    Private _UnitSystem As DistanceMatrix_UnitSystem = DistanceMatrix_UnitSystem.METRIC
    ''' <summary>
    ''' Sistema de Unidade de Medida a Ser Utilizado. METRIC OU IMPERIAL
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property UnitSystem() As DistanceMatrix_UnitSystem
        Get
            Return _UnitSystem
        End Get
        Set(ByVal value As DistanceMatrix_UnitSystem)
            _UnitSystem = value
        End Set
    End Property

    Private _Origin As String
    ''' <summary>
    ''' Ponto de Origem da Menor Rota
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property Origin() As String
        Get
            Return _Origin
        End Get
        Set(ByVal value As String)
            _Origin = value
        End Set
    End Property

    Private _Destination As String
    ''' <summary>
    ''' Ponto de Destino de Medição da Rota Mais Rápida
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property Destination() As String
        Get
            Return _Destination
        End Get
        Set(ByVal value As String)
            _Destination = value
        End Set
    End Property

    ''' <summary>
    ''' Holds the last parsed reply; GetDistanceResponse and GetDirections overwrite its fields in
    ''' place instead of creating a new object.
    ''' </summary>
    Public Response As New DistanceMatrixResponse
    ''' <summary>
    ''' Set only after a reply with status OK has been fully parsed; a failed request leaves it
    ''' False, so the next GetDistance call tries again.
    ''' </summary>
    Public Loaded As Boolean = False
    ''' <summary>
    ''' GetDistance never passes True to GetDistanceResponse; a request without the key has to be
    ''' made by calling GetDistanceResponse(True) directly.
    ''' </summary>
    Public OnlyFree As Boolean = False

    ''' <summary>
    ''' Inicia uma nova instância da classe Distance_Matrix com os valores da Origem e Destino alvos do Cálculo
    ''' </summary>
    ''' <param name="Origin">Origem utilizada (Endereço ou Coordenadas)</param>
    ''' <param name="Destination">Destino Utilizado (Endereço ou Coordenadas)</param>
    ''' <remarks></remarks>
    Public Sub New(ByVal Origin As String, ByVal Destination As String, Optional ByVal Load As Boolean = False, Optional ByVal TravelMode As DistanceMatrix_TravelMode = -1)
        '' UnitSystem seguira o o Default Metric
        Try
            ' TravelMode is assigned before the optional load so the request uses it. Any
            ' exception is swallowed and the instance is returned with Loaded still False.
            Me.Origin = Origin
            Me.Destination = Destination
            Me.TravelMode = TravelMode
            If Load = True Then
                GetDistance()
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Inicia uma Instncia da Classe Distance_Matrix Definindo As Coordenadas da rota(Origem e Destino) a ser calculada
    ''' </summary>
    ''' <param name="LatIni"></param>
    ''' <param name="LngIni"></param>
    ''' <param name="LatEnd"></param>
    ''' <param name="LngEnd"></param>
    ''' <remarks></remarks>
    Public Sub New(ByVal LatIni As Double, ByVal LngIni As Double, ByVal LatEnd As Double, ByVal LngEnd As Double, Optional ByVal Load As Boolean = False, Optional ByVal TravelMode As DistanceMatrix_TravelMode = -1)
        Try
            ' Double.ToString follows the current culture, so under a comma-decimal culture -23.5
            ' prints as "-23,5". Replacing commas gives "-23.5", and joining it with a longitude
            ' gives, for example, "-23.5,-46.6", the lat,lng text sent as the origin.
            Me.Origin = LatIni.ToString.Replace(",", ".") & "," & LngIni.ToString.Replace(",", ".")
            Me.Destination = LatEnd.ToString.Replace(",", ".") & "," & LngEnd.ToString.Replace(",", ".")
            Me.TravelMode = TravelMode
            If Load = True Then
                GetDistance()
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Returns the numeric value element of the reply, not the display text Distance_Text.
    ''' </summary>
    Public Function GetDistance() As Double
        Dim Result As Double = -1
        ' Once Loaded is set, the stored distance is returned without a new request. With
        ' OnlyFree set, no request is made and -1 is returned.
        If Loaded = True AndAlso OnlyFree = False Then
            Result = Response.Distance_Value
        End If
        If Loaded = False AndAlso OnlyFree = False Then
            ' Passes False, so the request carries the key and departure_time=now.
            Result = GetDistanceResponse(False)
        End If
        Return Result
    End Function

    Public Function GetDistanceResponse(ByVal Free As Boolean) As Double
        Try
            ' When Free is True, the key and departure_time are left out of the query. Origin
            ' and Destination are escaped before being appended to the URL.
            Dim ReqResp As WebResponse = CType(WebRequest.Create(URLService & Uri.EscapeDataString(Origin) & "&destinations=" & Uri.EscapeDataString(Destination) & "&mode=" & GetModeSTR() & "&sensor=false&language=pt-BR&units=" & GetUnitSystemSTR() & IIf(Free = True, "", "&departure_time=now&key=" & Modulo.Get_GMatrix_Key())), HttpWebRequest).GetResponse
            Dim ReqStream As Stream = ReqResp.GetResponseStream
            ' The whole body is read into memory and the response is closed before parsing.
            ' LoadXml requires the configured address to return XML; any other body throws and
            ' ends in the Catch.
            Dim reqSR As String = New StreamReader(ReqStream).ReadToEnd
            ReqResp.Close()
            Dim xmlDoc As New System.Xml.XmlDocument
            xmlDoc.LoadXml(reqSR)
            ' Only the first "status" element in document order is checked. When it is not
            ' "OK", Distance_Value is set to -1 and returned.
            If xmlDoc.GetElementsByTagName("status")(0).ChildNodes(0).InnerText = "OK" Then
                Dim NL As Xml.XmlNodeList = xmlDoc.GetElementsByTagName("DistanceMatrixResponse")
                ' Children are taken by position, not by name: indexes 1 and 2 must be the origin
                ' and destination address elements. A reply with a different element order stores
                ' the wrong text.
                Response.Origin_addresses = NL(0).ChildNodes(1).InnerText
                Response.Destination_addresses = NL(0).ChildNodes(2).InnerText

                ' Only the first distance and duration elements in document order are read. Within
                ' each one, child 0 must be the numeric value and child 1 the display text.
                NL = xmlDoc.GetElementsByTagName("distance")
                Response.Distance_Text = NL(0).ChildNodes(1).InnerText
                ' InnerText is a string converted implicitly to Integer; a non-numeric value
                ' throws, and the Catch turns the result into -1.
                Response.Distance_Value = NL(0).ChildNodes(0).InnerText

                NL = xmlDoc.GetElementsByTagName("duration")
                Response.Duration_Text = NL(0).ChildNodes(1).InnerText
                Response.Duration_Value = NL(0).ChildNodes(0).InnerText

                ' When the reply has no duration_in_traffic, the traffic values already in
                ' Response are left as they were.
                NL = xmlDoc.GetElementsByTagName("duration_in_traffic")
                If NL IsNot Nothing AndAlso NL.Count > 0 Then
                    Response.Duration_In_Traffic_Text = NL(0).ChildNodes(1).InnerText
                    Response.Duration_In_Traffic_Value = NL(0).ChildNodes(0).InnerText

                End If

                Loaded = True
            Else
                Response.Distance_Value = -1
            End If
        Catch ex As Exception
            ' Fields assigned before the failure keep their new values and Loaded stays False, so
            ' Distance_Value is the signal to check.
            Response.Distance_Value = -1
        End Try
        Return Response.Distance_Value
    End Function

    ''' <summary>
    ''' Maps TravelMode to the mode query value. Any value outside the three named modes, including
    ''' the default -1, becomes driving.
    ''' </summary>
    Private Function GetModeSTR() As String
        Select Case TravelMode
            Case Is = DistanceMatrix_TravelMode.BICYCLING
                Return "bicycling"
            Case Is = DistanceMatrix_TravelMode.DRIVING
                Return "driving".ToLower()
            Case Is = DistanceMatrix_TravelMode.WALKING
                Return "walking"
            Case Else
                Return "driving"
        End Select
    End Function

    ''' <summary>
    ''' Maps UnitSystem to the units query value; anything other than IMPERIAL becomes metric.
    ''' </summary>
    Private Function GetUnitSystemSTR() As String
        Select Case UnitSystem
            Case Is = DistanceMatrix_UnitSystem.METRIC
                Return "metric"
            Case Is = DistanceMatrix_UnitSystem.IMPERIAL
                Return "imperial"
            Case Else
                Return "metric"
        End Select

    End Function

    ''' <summary>
    ''' Sends the distance request without departure_time and always with the key, then parses the
    ''' same addresses, distance and duration but no traffic duration. When the status is not OK,
    ''' Response is left as it was, so the return value is whatever Distance_Value held before (0 on
    ''' a fresh instance).
    ''' </summary>
    Public Function GetDirections() As Double
        Try
            Dim ReqResp As WebResponse = CType(WebRequest.Create(Convert.ToString(URLService) & Origin & "&destinations=" & Destination & "&mode=" & GetModeSTR() & "&language=pt-BR&units=" & GetUnitSystemSTR() & "&key=" & Modulo.Get_GMatrix_Key()), HttpWebRequest).GetResponse()
            Dim ReqStream As Stream = ReqResp.GetResponseStream()
            Dim reqSR As String = New StreamReader(ReqStream).ReadToEnd()
            ReqResp.Close()
            Dim xmlDoc As New System.Xml.XmlDocument
            xmlDoc.LoadXml(reqSR)
            If xmlDoc.GetElementsByTagName("status")(0).ChildNodes(0).InnerText = "OK" Then
                Dim NL As Xml.XmlNodeList = xmlDoc.GetElementsByTagName("DistanceMatrixResponse")
                Response.Origin_addresses = NL(0).ChildNodes(1).InnerText
                Response.Destination_addresses = NL(0).ChildNodes(2).InnerText

                NL = xmlDoc.GetElementsByTagName("distance")
                Response.Distance_Text = NL(0).ChildNodes(1).InnerText
                Response.Distance_Value = NL(0).ChildNodes(0).InnerText

                NL = xmlDoc.GetElementsByTagName("duration")
                Response.Duration_Text = NL(0).ChildNodes(1).InnerText
                Response.Duration_Value = NL(0).ChildNodes(0).InnerText

                Loaded = True
            End If
        Catch ex As Exception
            Response.Distance_Value = -1
        End Try

        Return Response.Distance_Value
    End Function
End Class
#End Region

#Region "Response"
''' <summary>
''' Holds one parsed route cell. The _Value properties are integers taken from the reply's value
''' elements, and the _Text properties are the display strings requested with language pt-BR. A
''' Distance_Value of -1 marks a failed request.
''' </summary>
Public Class DistanceMatrixResponse
    Private _Origin_addresses As String
    Public Property Origin_addresses() As String
        Get
            Return _Origin_addresses
        End Get
        Set(ByVal value As String)
            _Origin_addresses = value
        End Set
    End Property

    Private _Destination_addresses As String
    Public Property Destination_addresses() As String
        Get
            Return _Destination_addresses
        End Get
        Set(ByVal value As String)
            _Destination_addresses = value
        End Set
    End Property

    Private _Status As DistanceMatrixStatus
    Public Property Status() As DistanceMatrixStatus
        Get
            Return _Status
        End Get
        Set(ByVal value As DistanceMatrixStatus)
            _Status = value
        End Set
    End Property

    Private _Duration_Value As Integer
    Public Property Duration_Value() As Integer
        Get
            Return _Duration_Value
        End Get
        Set(ByVal value As Integer)
            _Duration_Value = value
        End Set
    End Property

    Private _Duration_Text As String
    Public Property Duration_Text() As String
        Get
            Return _Duration_Text
        End Get
        Set(ByVal value As String)
            _Duration_Text = value
        End Set
    End Property

    Private _Distance_Value As Integer
    Public Property Distance_Value() As Integer
        Get
            Return _Distance_Value
        End Get
        Set(ByVal value As Integer)
            _Distance_Value = value
        End Set
    End Property

    Private _Distance_Text As String
    Public Property Distance_Text() As String
        Get
            Return _Distance_Text
        End Get
        Set(ByVal value As String)
            _Distance_Text = value
        End Set
    End Property

    Private _Duration_In_Traffic_Text As String
    Public Property Duration_In_Traffic_Text() As String
        Get
            Return _Duration_In_Traffic_Text
        End Get
        Set(ByVal value As String)
            _Duration_In_Traffic_Text = value
        End Set
    End Property

    Private _Duration_In_Traffic_Value As Integer
    Public Property Duration_In_Traffic_Value() As Integer
        Get
            Return _Duration_In_Traffic_Value
        End Get
        Set(ByVal value As Integer)
            _Duration_In_Traffic_Value = value
        End Set
    End Property

End Class
#End Region
