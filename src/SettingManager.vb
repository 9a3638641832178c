' Keeps named groups of string key/value pairs in memory and stores the whole list in one XML file
' through XmlSerializer. SettingManager reads the file when it is constructed. Callers then get or
' create groups and add or update items on them. Changes reach the file only when SaveSettings is
' called, and that call overwrites the file.
Imports System.Xml.Serialization
Imports System.IO

<Serializable()> _
Public Class SettingItem
    Public Property Key As String
    Public Property Value As String

    Public Sub New()
        ' Mặc định constructor (bắt buộc cho serialize)
    End Sub

    Public Sub New(ByVal key As String, ByVal value As String)
        Me.Key = key
        Me.Value = value
    End Sub
End Class

<Serializable()> _
Public Class SettingGroup
    Public Property GroupName As String
    Public Property Items As List(Of SettingItem)

    ''' <summary>
    ''' XmlSerializer uses this constructor, so Items starts as an empty list even if the XML holds
    ''' no items.
    ''' </summary>
    Public Sub New()
        Items = New List(Of SettingItem)()
    End Sub

    Public Sub New(ByVal groupName As String)
        Me.GroupName = groupName
        Items = New List(Of SettingItem)()
    End Sub

    Public Sub AddOrUpdateItem(ByVal key As String, ByVal value As String)
        ' Keys match exactly and case-sensitively, and only the first match is updated.
        Dim foundItem = Items.FirstOrDefault(Function(x) x.Key = key)

        If foundItem IsNot Nothing Then
            foundItem.Value = value
        Else
            Items.Add(New SettingItem(key, value))
        End If
    End Sub

    Public Function GetItemValue(ByVal key As String) As String
        Dim foundItem = Items.FirstOrDefault(Function(x) x.Key = key)

        ' A missing key returns an empty string, which looks the same as a stored empty value.
        Return If(foundItem IsNot Nothing, foundItem.Value, "")
    End Function
End Class

Public Class SettingManager
    Private _settingGroups As List(Of SettingGroup)
    Private _xmlPath As String

    Public Sub New(ByVal xmlPath As String)
        _xmlPath = xmlPath
        _settingGroups = New List(Of SettingGroup)()
        LoadSettings()
    End Sub

    ' Đọc các group và item từ file XML
    Public Sub LoadSettings()
        ' A missing file gives an empty list instead of an error; SaveSettings creates the file.
        If Not File.Exists(_xmlPath) Then
            _settingGroups = New List(Of SettingGroup)()
            Return
        End If

        Dim serializer As New XmlSerializer(GetType(List(Of SettingGroup)))
        Using fs As New FileStream(_xmlPath, FileMode.Open)
            ' Replaces the whole list, so any unsaved changes are discarded.
            _settingGroups = CType(serializer.Deserialize(fs), List(Of SettingGroup))
        End Using
    End Sub

    ' Lưu ra file XML các group và item hiện tại
    Public Sub SaveSettings()
        Dim serializer As New XmlSerializer(GetType(List(Of SettingGroup)))
        ' FileMode.Create truncates an existing file before writing.
        Using fs As New FileStream(_xmlPath, FileMode.Create)
            serializer.Serialize(fs, _settingGroups)
        End Using
    End Sub

    ' Lấy (hoặc tạo mới) 1 Group
    Public Function GetOrCreateGroup(ByVal groupName As String) As SettingGroup
        ' Lookup is case-sensitive, so "UI" and "ui" become two groups.
        Dim group = _settingGroups.FirstOrDefault(Function(x) x.GroupName = groupName)
        If group Is Nothing Then
            group = New SettingGroup(groupName)
            _settingGroups.Add(group)
        End If
        Return group
    End Function

    ' Xoá 1 group theo tên (nếu cần)
    Public Sub RemoveGroup(ByVal groupName As String)
        Dim group = _settingGroups.FirstOrDefault(Function(x) x.GroupName = groupName)
        If group IsNot Nothing Then
            _settingGroups.Remove(group)
        End If
    End Sub

    ' Lấy ra toàn bộ groups (nếu muốn hiển thị)
    Public Function GetAllGroups() As List(Of SettingGroup)
        ' Returns the internal list itself, so caller edits are what SaveSettings writes.
        Return _settingGroups
    End Function
End Class
