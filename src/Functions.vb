Imports System.Configuration

Public Module Functions


    ''' <summary>
    ''' Reads one value from the userSettings section of the given config file and returns the raw
    ''' inner text of its XML value node; a missing key returns Nothing, and any failure (such as an
    ''' unreadable file, or a missing section leaving settings as Nothing) is caught and also
    ''' returns Nothing.
    ''' </summary>
    Public Function ReadAppSetting(configfile As String, [Key] As String) As String
        Try
            Dim map As New ExeConfigurationFileMap
            map.ExeConfigFilename = configfile
            Dim myConfiguration As System.Configuration.Configuration = ConfigurationManager.OpenMappedExeConfiguration(map, ConfigurationUserLevel.None)
            Dim collectionName As String = "userSettings/ValneRio.MessagePoint.MP30.My.MySettings"
            If collectionName <> "" Then
                Dim settings As ClientSettingsSection = CType(myConfiguration.GetSection(collectionName), ClientSettingsSection)
                If settings.Settings.Get([Key]) Is Nothing Then
                    Return Nothing
                Else
                    ' InnerText flattens the stored ValueXml, so the caller gets a plain string
                    ' and must convert it to any other type itself.
                    Return settings.Settings.Get([Key]).Value.ValueXml.InnerText
                End If
            Else
                Return Nothing
            End If
        Catch
            Return Nothing
        End Try
    End Function


End Module
