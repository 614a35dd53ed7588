''' <summary>
''' The message codes of a session. Each message is one of these bytes, followed by its data.
''' </summary>
Public Enum Protocol As Byte
    name = 1
    isDrawing = 2
    notDrawing = 3
    setMap = 4
    Strat = 5
    Pen = 6
    Line = 7
    Icon = 8
    Text = 9
    Eraser = 10
    Person = 11
    EraseAll = 12
    Zoom = 13
    UploadRequest = 14
    UploadMap = 15
    ClientList = 16
    ServerRevoke = 17
    Arc = 25
    Circle = 26
End Enum

''' <summary>
''' A member starts or stops drawing.
''' </summary>
Public Enum mDrawing As Byte
    isDrawing = Protocol.isDrawing
    notDrawing = Protocol.notDrawing
End Enum

<Serializable()> Public Class Person
    Public ID As Int16
    Public Name As String
    Public IsAdmin As Boolean
    Public CanDraw As Boolean
    Public IsDrawing As Boolean
    Public backColor As Color
    Public foreColor As Color
End Class

<Serializable()> Public Class ClientList
    Private mClients As New List(Of Person)

    Public Function Clients() As List(Of Person)
        Return mClients
    End Function
End Class

<Serializable()> Public Class Strat
    Public Pack As String
    Public Map As String
    Public Zoom As Byte
    Public StratObjects As ArrayList
End Class

''' <summary>
''' Lets a strat file make only the types that a strat holds: the Strat, its list of drawings and
''' their points, rectangles and colours. Any other type stops the reading.
''' </summary>
Public Class StratBinder
    Inherits Runtime.Serialization.SerializationBinder

    Public Overrides Function BindToType(ByVal assemblyName As String, ByVal typeName As String) As Type
        Dim t As Type = Type.GetType(typeName & ", " & assemblyName)
        If t Is GetType(Strat) Or t Is GetType(ArrayList) Or t Is GetType(Point) Or t Is GetType(Rectangle) _
            Or t Is GetType(Color) Or (t IsNot Nothing AndAlso t.IsSubclassOf(GetType(GraphicsItem))) Then Return t
        Throw New Runtime.Serialization.SerializationException("A strat holds no " & typeName & ".")
    End Function
End Class
