Imports dorraNo.IO


<ComClass("5b12ad59-2a21-485a-8b99-34acdcb74916", "01ef1215-cfb7-405d-b20c-d55b6cb8f80a", "4a2c72d7-514f-471c-bdf4-9cd120282792"), _
 System.Runtime.InteropServices.ComVisible(True)> _
Public Class Devices
    Implements IO.IDevices
    Implements System.Collections.Generic.IEnumerable(Of Device)
    Implements System.Collections.Generic.IEnumerable(Of IO.IDevice)
    Implements IDisposable

#Region "Class variables and initialisation."
    Friend Sub New(ByVal Instance As iDomain, ByVal Console As RemoteConsole)
        IntInstance = Instance
        IntConsole = Console
        IntDevices = New Dictionary(Of String, IO.IDevice)
        Client = New System.Net.WebClient
    End Sub

    Private IntInstance As iDomain
    Private IntConsole As RemoteConsole
    Private IntDevices As Dictionary(Of String, IO.IDevice)
    Private Client As System.Net.WebClient
    ''' <summary>
    ''' Once False, Update returns at once; no code in this class sets it back to True.
    ''' </summary>
    Private canHaveDevices As Boolean = True
#End Region

#Region "Retrieves a list of devices from the iDomain server."
    Friend Sub Update()
        If Not canHaveDevices Then Exit Sub
        Try
            Dim URL As String = IntConsole.BaseURL & "io/sensors.xml?" & ForceUserString(IntConsole.BaseURL)
            If IntInstance.ConsoleID <> "" Then URL &= "sourceid=" & Uri.EscapeDataString(IntInstance.ConsoleID)
            ' Credentials are chosen for this URL before each download.
            Client.Credentials = URLCredentials(URL)

            ' Blocking download: the calling thread waits for the server, and nothing is locked
            ' while it does.
            Dim Reply As String = Client.DownloadString(URL)
            Dim Doc As New Xml.XmlDocument
            Doc.LoadXml(Reply)

            'Get a list of devices to remove.
            SyncLock IntDevices
                ' Starts with every current ID; each ID seen in the reply is struck off, and
                ' whatever is left was missing from the reply. Example: holding a and b with a
                ' reply listing b and c, b is re-read, c is added and a is removed.
                Dim ToRemove As New List(Of String)
                For Each i As Device In IntDevices.Values
                    ToRemove.Add(i.ID)
                Next

                Dim DeviceID As String
                Dim Device As Device
                For Each Element As Xml.XmlElement In Doc.DocumentElement.SelectNodes("sensor")
                    DeviceID = Element.SelectSingleNode("id").InnerText
                    ' A sensor repeated in the reply is added the first time and re-read the
                    ' second, so duplicates do not throw here.
                    If IntDevices.ContainsKey(DeviceID) Then
                        CType(IntDevices(DeviceID), Device).ReadXML(Element)
                        ToRemove.Remove(DeviceID)
                    Else
                        ' If an element lacks a required child or has a non-numeric category, the
                        ' constructor or ReadXML throws and the general catch ends the pass.
                        ' Changes already made stay, and no removals happen.
                        Device = New Device(IntInstance, IntConsole, Element)
                        IntDevices.Add(Device.ID, Device)
                    End If
                Next

                'Remove devices that don't exist any more.
                For Each i As String In ToRemove
                    IntDevices.Remove(i)
                Next
            End SyncLock
        Catch ex As System.Net.WebException
            ' A failed name lookup or any HTTP 4xx or 5xx reply, such as 404, turns device polling
            ' off for this console. Other network failures leave it on, so the next timer pass
            ' retries.
            Select Case ex.Status
                Case System.Net.WebExceptionStatus.NameResolutionFailure
                    canHaveDevices = False
                Case System.Net.WebExceptionStatus.ProtocolError
                    Select Case CType(ex.Response, System.Net.HttpWebResponse).StatusCode
                        Case 400 To 599
                            canHaveDevices = False
                    End Select
            End Select
        Catch ex As Exception
            'Problems.
        End Try
    End Sub
#End Region

#Region "Items in the collection."
    Public ReadOnly Property Count() As Integer Implements IO.IDevices.Count
        Get
            Return IntDevices.Count
        End Get
    End Property

    Public Function Exists(ByVal ID As String) As Boolean
        SyncLock IntDevices
            Return IntDevices.ContainsKey(ID)
        End SyncLock
    End Function

    Default Public ReadOnly Property Item(ByVal id As String) As IO.IDevice Implements IO.IDevices.Item
        Get
            SyncLock IntDevices
                ' An unknown id throws KeyNotFoundException from the dictionary.
                Return IntDevices(id)
            End SyncLock
        End Get
    End Property
#End Region

#Region "Enumerators."
    Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator, IO.IDevices.GetEnumerator
        ' Copied under the lock so callers can iterate while Update adds or removes devices.
        Dim IntEnum As New List(Of Object)
        SyncLock IntDevices
            For Each D As Device In IntDevices.Values
                IntEnum.Add(D)
            Next
        End SyncLock
        Return IntEnum.GetEnumerator
    End Function

    Private Function GetEnumerator1() As System.Collections.Generic.IEnumerator(Of Device) Implements System.Collections.Generic.IEnumerable(Of Device).GetEnumerator
        Dim IntEnum As New List(Of Device)
        SyncLock IntDevices
            For Each D As Device In IntDevices.Values
                IntEnum.Add(D)
            Next
        End SyncLock
        Return IntEnum.GetEnumerator
    End Function

    Private Function GetEnumerator2() As System.Collections.Generic.IEnumerator(Of dorraNo.IO.IDevice) Implements System.Collections.Generic.IEnumerable(Of dorraNo.IO.IDevice).GetEnumerator
        Dim IntEnum As New List(Of IO.IDevice)
        SyncLock IntDevices
            For Each D As IO.IDevice In IntDevices.Values
                IntEnum.Add(D)
            Next
        End SyncLock
        Return IntEnum.GetEnumerator
    End Function

#End Region

#Region "IDisposable support."
    Private disposed As Boolean = False        ' To detect redundant calls

    ' IDisposable
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        If Not Me.disposed Then
        End If
        Me.disposed = True
    End Sub

#Region " IDisposable Support "
    ' Do not change or add Overridable to these methods.
    ' Put cleanup code in Dispose(ByVal disposing As Boolean) above.
    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

#End Region

#End Region

End Class


<ComClass(Device.ClassId, Device.InterfaceId, Device.EventsId), _
 System.Runtime.InteropServices.ComVisible(True)> _
Public Class Device
    Implements IO.IDevice

#Region "GUIDs."
    Public Const ClassId As String = "7274d8a1-490b-4104-9592-65800d47dcee"
    Public Const InterfaceId As String = "e9edbb58-1333-40d9-a59c-28f60ab47e17"
    Public Const EventsId As String = "d68b8048-454c-4810-bfe6-22652c5a620f"
#End Region

#Region "Variables, constructors."
    Friend Sub New(ByVal Instance As iDomain, ByVal Console As RemoteConsole, ByVal Node As Xml.XmlElement)
        IntInstance = Instance
        IntConsole = Console
        ' The ID is read only here; ReadXML never changes it, so the dictionary key and the ID
        ' stay equal.
        IntID = Node.SelectSingleNode("id").InnerText
        ReadXML(Node)
    End Sub

    Private IntInstance As iDomain
    Private IntConsole As RemoteConsole
    Private IntID As String
    Private IntName As String
    Private IntCategory As Integer
    Private Output As Boolean
    Private IntValue As String
    Private NativeValue As String
    Private IntValues As IO.IDeviceValues
#End Region

#Region "Data loaders."
    Friend Sub ReadXML(ByVal Node As Xml.XmlElement)
        IntName = Node.SelectSingleNode("name").InnerText
        ' Integer.Parse throws on non-numeric text, and any required child that is missing makes
        ' SelectSingleNode return Nothing and the access throw; the exception reaches Update's
        ' catch.
        IntCategory = Integer.Parse(Node.SelectSingleNode("category").InnerText)
        ' Exact, case-sensitive match: only the text True makes the sensor writable, that is,
        ' ReadOnly False.
        Output = (Node.SelectSingleNode("output").InnerText = "True")
        IntValue = Node.SelectSingleNode("value").InnerText
        NativeValue = Node.SelectSingleNode("nativevalue").InnerText

        ' Rebuilt from scratch on each read, so choices removed on the server disappear here; with
        ' no values element the list is empty.
        Dim Values As New List(Of IO.DeviceValue)
        If Node.SelectSingleNode("values") IsNot Nothing Then
            Dim Ele As Xml.XmlElement
            For Each Ele In Node.SelectSingleNode("values").SelectNodes("value")
                ' Each choice pairs the value attribute with the element's text.
                Values.Add(New IO.DeviceValue( _
                    Ele.GetAttribute("value"), _
                    Ele.InnerText _
                ))
            Next
        End If
        IntValues = New IO.DeviceValues(Values)
    End Sub
#End Region

#Region "Base properties."
    Public ReadOnly Property ID() As String Implements IO.IDevice.ID
        Get
            Return IntID
        End Get
    End Property

    Public ReadOnly Property Name() As String Implements IO.IDevice.Name
        Get
            Return IntName
        End Get
    End Property

    Public ReadOnly Property [ReadOnly]() As Boolean Implements IO.IDevice.ReadOnly
        Get
            Return Not Output
        End Get
    End Property

    Public ReadOnly Property Category() As Integer
        Get
            Return IntCategory
        End Get
    End Property
#End Region

#Region "Value, native value."
    Public Property Value() As String
        Set(ByVal value As String)
            ' The request goes out before the cache is touched, so if SendRequest throws,
            ' NativeValue keeps its old value.
            IntInstance.SendRequest(IntConsole.BaseURL & "io/setsensor.htm?" & _
                ForceUserString(IntConsole.BaseURL) & "sensor=" & _
                Uri.EscapeDataString(IntID) & "&value=" & _
                Uri.EscapeDataString(value))

            ' Local cache only, until the next Update re-reads nativevalue from the server.
            NativeValue = value
        End Set
        Get
            ' Returns the native value, not the value element exposed by DisplayValue.
            Return NativeValue
        End Get
    End Property

    Private Property Value1() As Object Implements IO.IDevice.Value
        Set(ByVal value As Object)
            ' The interface setter accepts only strings, while SetValue below converts any value
            ' with CStr.
            If TypeOf value IsNot String Then Throw New IO.IODeviceUnsupportedValue
            Me.Value = CStr(value)
        End Set
        Get
            Return Value
        End Get
    End Property

    Public Sub Toggle()
        ' Same request as the Value setter but without a value parameter. The cached value is left
        ' as it is until the next Update.
        IntInstance.SendRequest(IntConsole.BaseURL & "io/setsensor.htm?" & _
            ForceUserString(IntConsole.BaseURL) & "sensor=" & Uri.EscapeDataString(IntID))
    End Sub

    Public ReadOnly Property DisplayValue() As String
        Get
            ' Text of the value element, kept apart from the native value that writes use.
            Return IntValue
        End Get
    End Property

    Public ReadOnly Property Values() As IO.IDeviceValues Implements IO.IDevice.Values
        Get
            Return IntValues
        End Get
    End Property

    Private Sub SetValue(ByVal newValue As Object) Implements IO.IDevice.SetValue
        Me.Value = CStr(newValue)
    End Sub

    Private ReadOnly Property Type() As IO.DeviceType Implements IO.IDevice.Type
        Get
            Return IO.DeviceType.IODevice
        End Get
    End Property

    Public ReadOnly Property ValueType() As IO.ValueType Implements IO.IDevice.ValueType
        Get
            Return IO.ValueType.String
        End Get
    End Property

#End Region

End Class
