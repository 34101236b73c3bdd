''' <summary>
''' Writes and reads UserSetting and SaveData objects as XML files through XmlSerializer, one object
''' per file. The serialize calls create or overwrite the file at FilePath. The deserialize calls
''' open a file that must already exist and hand the new object back through ByRef. Each file can
''' only be read back as the type whose serializer wrote it.
''' </summary>
Public Class XmlSerialize
    Public Overloads Shared Sub U_Serialize(ByVal FilePath As String, ByVal us As UserSetting)
        Dim xmlSer As System.Xml.Serialization.XmlSerializer = _
            New System.Xml.Serialization.XmlSerializer(GetType(UserSetting))
        ' FileMode.Create truncates any existing file, so an earlier save at this path is replaced
        ' rather than appended to.
        Dim fs As System.IO.FileStream = _
            New System.IO.FileStream(FilePath, System.IO.FileMode.Create)

        xmlSer.Serialize(fs, us)
        fs.Close()
    End Sub

    Public Shared Sub U_DeSerialize(ByVal FilePath As String, ByRef us As UserSetting)
        Dim xmlSer As System.Xml.Serialization.XmlSerializer = _
    New System.Xml.Serialization.XmlSerializer(GetType(UserSetting))
        Using fs As System.IO.FileStream = _
            New System.IO.FileStream(FilePath, System.IO.FileMode.Open)

            ' ByRef replaces the caller's variable with the new object, even if the caller passed
            ' Nothing.
            us = DirectCast(xmlSer.Deserialize(fs), UserSetting)
        End Using
    End Sub

    Public Overloads Shared Sub S_Serialize(ByVal FilePath As String, ByVal sd As SaveData)
        Dim xmlSer As System.Xml.Serialization.XmlSerializer = _
            New System.Xml.Serialization.XmlSerializer(GetType(SaveData))
        Dim fs As System.IO.FileStream = _
            New System.IO.FileStream(FilePath, System.IO.FileMode.Create)

        xmlSer.Serialize(fs, sd)
        fs.Close()
    End Sub

    Public Overloads Shared Sub S_DeSerialize(ByVal FilePath As String, ByRef sd As SaveData)
        Dim xmlSer As System.Xml.Serialization.XmlSerializer = _
    New System.Xml.Serialization.XmlSerializer(GetType(SaveData))
        Using fs As System.IO.FileStream = _
            New System.IO.FileStream(FilePath, System.IO.FileMode.Open)

            ' Reading a UserSetting file here fails, because this serializer expects a SaveData
            ' root element.
            sd = DirectCast(xmlSer.Deserialize(fs), SaveData)
        End Using
    End Sub

End Class
