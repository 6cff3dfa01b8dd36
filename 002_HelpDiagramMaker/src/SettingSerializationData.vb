Imports System.Runtime.Serialization
Imports System.ServiceModel.Dispatcher
Imports System.IO
''' <summary>
''' The program's own settings file (hdm.json), which holds the recent-work history.
''' </summary>
<DataContract()>
Public Class SettingSerializationData
    ''' <summary>
    ''' Written under the JSON key "history", whatever the field is called.
    ''' </summary>
    <DataMember(Name:="history")>
    Private historyCollection As List(Of HistoryItem)

    ''' <summary>
    ''' Deserializes a separate instance from the whole file and returns its list through the ByRef
    ''' argument; this instance's field is left untouched.
    ''' </summary>
    Public Sub Load(ByRef retHistoryCollection As List(Of HistoryItem), jsonFilePath As String)
        Dim jsonString As String = File.ReadAllText(jsonFilePath)
        Dim jsonConverter As New JsonQueryStringConverter
        Dim settingData As SettingSerializationData = DirectCast(jsonConverter.ConvertStringToValue(jsonString, GetType(SettingSerializationData)), SettingSerializationData)
        retHistoryCollection = settingData.historyCollection
    End Sub

    ''' <summary>
    ''' Sets the field before serializing Me, then overwrites the whole file, whose folder must
    ''' already exist.
    ''' </summary>
    Public Sub Save(targetHistoryCollection As List(Of HistoryItem), jsonFilePath As String)
        Me.historyCollection = targetHistoryCollection
        Dim jsonString As String = WorkSerializationData.ConvertValueToJson(Me, GetType(SettingSerializationData))
        File.WriteAllText(jsonFilePath, jsonString)
    End Sub
End Class
