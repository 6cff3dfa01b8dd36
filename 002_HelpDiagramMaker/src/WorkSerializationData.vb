' Saves and restores a diagram's working state as JSON. The state is the list of RenderInfoItem
' objects plus the image path, image size and two caption column offsets held in the shared
' RenderInfoItem.BasicInfo. Save copies the shared values into this object's fields, sorts the
' list and serializes the object to a file or pushes it as a string onto an undo stack. Load
' parses the JSON into a fresh instance, writes its values back into BasicInfo and hands its list
' to the caller.
Imports System.Runtime.Serialization
Imports System.ServiceModel
Imports System.ServiceModel.Dispatcher
Imports System.IO
<DataContract()>
Public Class WorkSerializationData
    ''' <summary>
    ''' Written under the key "renderobjects". It shares Order 3 with captioncol1left, so the
    ''' serializer places the two by name, which gives imagepath, imagewidth, imageheight,
    ''' captioncol1left, renderobjects, captioncol2left.
    ''' </summary>
    <DataMember(Name:="renderobjects", Order:=3)>
    Private renderInfoCollectionValue As List(Of RenderInfoItem)
    Private Property RenderInfoCollection As List(Of RenderInfoItem)
        Get
            Return Me.renderInfoCollectionValue
        End Get
        Set(value As List(Of RenderInfoItem))
            ' Sorts in place, so the list the caller passed to Save is itself reordered, using
            ' RenderInfoItem's default comparison.
            value.Sort()
            Me.renderInfoCollectionValue = value
        End Set
    End Property
    <DataMember(Order:=0)>
    Private imagepath As String
    <DataMember(Order:=1)>
    Private imagewidth As Integer
    <DataMember(Order:=2)>
    Private imageheight As Integer
    <DataMember(Order:=3)>
    Private captioncol1left As Integer
    <DataMember(Order:=4)>
    Private captioncol2left As Integer

    Public Sub New()
    End Sub

    ''' <summary>
    ''' Replaces the caller's list reference and overwrites the shared BasicInfo settings with the
    ''' values stored in the file.
    ''' </summary>
    Public Sub Load(ByRef retRenderInfoCollection As List(Of RenderInfoItem), jsonFilePath As String)
        Dim jsonString As String = File.ReadAllText(jsonFilePath)
        Me.LoadSub(retRenderInfoCollection, jsonString)
    End Sub

    Public Sub Load(ByRef retRenderInfoCollection As List(Of RenderInfoItem), undoStack As Stack(Of String))
        ' Pop removes the snapshot, so each stored state is restored once, and an empty stack
        ' throws.
        Dim jsonString As String = undoStack.Pop()
        Me.LoadSub(retRenderInfoCollection, jsonString)
    End Sub

    Private Sub LoadSub(ByRef retRenderInfoCollection As List(Of RenderInfoItem), jsonString As String)
        Dim jsonConverter As New JsonQueryStringConverter
        ' Deserialization fills the private fields directly and never calls the property setter,
        ' so the list comes back in the order it was saved.
        Dim wsData As WorkSerializationData = DirectCast(jsonConverter.ConvertStringToValue(jsonString, GetType(WorkSerializationData)), WorkSerializationData)
        RenderInfoItem.BasicInfo.ImageSourcePath = wsData.imagepath
        RenderInfoItem.BasicInfo.ImageWidth = wsData.imagewidth
        RenderInfoItem.BasicInfo.ImageHeight = wsData.imageheight
        RenderInfoItem.BasicInfo.CaptionColumnLeft(0) = wsData.captioncol1left
        RenderInfoItem.BasicInfo.CaptionColumnLeft(1) = wsData.captioncol2left
        ' Hands over the deserialized list itself rather than copying its items.
        retRenderInfoCollection = wsData.RenderInfoCollection
    End Sub

    Public Sub Save(targetRenderInfoCollection As List(Of RenderInfoItem), jsonFilePath As String)
        Dim jsonString As String = Me.SaveSub(targetRenderInfoCollection)
        File.WriteAllText(jsonFilePath, jsonString)
    End Sub

    Public Sub Save(targetRenderInfoCollection As List(Of RenderInfoItem), undoStack As Stack(Of String))
        Dim jsonString As String = Me.SaveSub(targetRenderInfoCollection)
        ' The pushed string is the same JSON a file save writes, so Load with this stack restores
        ' exactly this state.
        undoStack.Push(jsonString)
    End Sub

    Private Function SaveSub(targetRenderInfoCollection As List(Of RenderInfoItem)) As String
        ' Assigning through the property sorts the list before it is captured.
        Me.RenderInfoCollection = targetRenderInfoCollection
        Me.imagepath = RenderInfoItem.BasicInfo.ImageSourcePath
        Me.imagewidth = RenderInfoItem.BasicInfo.ImageWidth
        Me.imageheight = RenderInfoItem.BasicInfo.ImageHeight
        Me.captioncol1left = RenderInfoItem.BasicInfo.CaptionColumnLeft(0)
        Me.captioncol2left = RenderInfoItem.BasicInfo.CaptionColumnLeft(1)
        Return ConvertValueToJson(Me, GetType(WorkSerializationData))
    End Function

    ''' <summary>
    ''' Calls the serializer that JsonQueryStringConverter hands on to directly, since Mono's
    ''' ConvertValueToString writes only the type name. SettingSerializationData writes through it too.
    ''' </summary>
    Friend Shared Function ConvertValueToJson(value As Object, valueType As Type) As String
        Using jsonStream As New MemoryStream()
            Dim jsonSerializer As New Json.DataContractJsonSerializer(valueType)
            jsonSerializer.WriteObject(jsonStream, value)
            ' WriteObject wrote UTF-8 bytes, so they are decoded with the same encoding to get the
            ' JSON text.
            Return Text.Encoding.UTF8.GetString(jsonStream.ToArray())
        End Using
    End Function
End Class
