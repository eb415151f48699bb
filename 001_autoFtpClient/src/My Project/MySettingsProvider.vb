Imports System.Configuration

Namespace My

    <SettingsProvider(GetType(MySettingsProvider))>
    Partial Friend NotInheritable Class MySettings
    End Class

    ''' <summary>
    ''' Mono's stock settings provider ignores the values in app.config and saves nothing, so
    ''' My.Settings reads through this one: the user file first (user settings), then the
    ''' connection string and the settings sections of app.config, then the defaults. Save writes the
    ''' user settings to LocalApplicationData\&lt;exe name&gt;\user.config.
    ''' </summary>
    Friend Class MySettingsProvider
        Inherits SettingsProvider

        ''' <summary>
        ''' MySettings' full type name joins each lookup. Connection strings are named
        ''' "&lt;group&gt;.&lt;property&gt;", and the sections are "userSettings/&lt;group&gt;" or
        ''' "applicationSettings/&lt;group&gt;".
        ''' </summary>
        Private Shared ReadOnly groupName As String = GetType(MySettings).FullName

        Public Overrides Property ApplicationName As String = "autoFtpClient"

        Public Overrides Sub Initialize(name As String, config As Specialized.NameValueCollection)
            ' The base class needs a name, so a null name becomes "MySettingsProvider".
            MyBase.Initialize(If(name, "MySettingsProvider"), config)
        End Sub

        Private Shared Function userFile() As String
            ' The path is built again on every call from the exe's friendly name. Reading and
            ' saving therefore use the same file, and each exe name gets its own file.
            Return IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), AppDomain.CurrentDomain.FriendlyName, "user.config")
        End Function

        Private Shared Function isUserScoped(prop As SettingsProperty) As Boolean
            Return prop.Attributes.Contains(GetType(UserScopedSettingAttribute))
        End Function

        Public Overrides Function GetPropertyValues(context As SettingsContext, props As SettingsPropertyCollection) As SettingsPropertyValueCollection
            ' With no user file, an empty element stands in, and every value falls through to
            ' app.config or the defaults.
            Dim saved As XElement = If(IO.File.Exists(userFile()), XElement.Load(userFile()), New XElement("settings"))
            Dim values As New SettingsPropertyValueCollection
            For Each prop As SettingsProperty In props
                Dim value As New SettingsPropertyValue(prop)
                ' Only the first <setting> whose name attribute matches is used; any later
                ' duplicates are ignored.
                Dim savedValue As XElement = saved.Elements("setting").FirstOrDefault(Function(x) x.@name = prop.Name)
                Dim conStr As ConnectionStringSettings = ConfigurationManager.ConnectionStrings(groupName & "." & prop.Name)
                Dim section As ClientSettingsSection = TryCast(ConfigurationManager.GetSection(If(isUserScoped(prop), "userSettings/", "applicationSettings/") & groupName), ClientSettingsSection)
                Dim configValue As SettingElement = If(section Is Nothing, Nothing, section.Settings.Get(prop.Name))
                ' The checks run in order of precedence. A saved value counts only for user-scoped
                ' properties, so the user file can never override an application-scoped one.
                If isUserScoped(prop) AndAlso savedValue IsNot Nothing Then
                    value.SerializedValue = savedValue.Value
                ElseIf prop.Attributes.Contains(GetType(SpecialSettingAttribute)) AndAlso conStr IsNot Nothing Then
                    value.SerializedValue = conStr.ConnectionString
                ElseIf configValue IsNot Nothing Then
                    ' The value is the inner text of the serialized XML stored in the section.
                    value.SerializedValue = configValue.Value.ValueXml.InnerText
                Else
                    value.SerializedValue = prop.DefaultValue
                End If
                ' Freshly loaded values are marked unchanged, so they do not count as edits.
                value.IsDirty = False
                values.Add(value)
            Next
            Return values
        End Function

        Public Overrides Sub SetPropertyValues(context As SettingsContext, values As SettingsPropertyValueCollection)
            ' The file is rebuilt from scratch. It gets only the user-scoped values passed in;
            ' application-scoped values are skipped, and any older entries not in values are
            ' dropped.
            Dim saved As New XElement("settings")
            For Each value As SettingsPropertyValue In values
                If isUserScoped(value.Property) Then saved.Add(New XElement("setting", New XAttribute("name", value.Name), value.SerializedValue))
            Next
            ' This creates the folder on the first save and does nothing when the folder already
            ' exists.
            IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(userFile()))
            ' Entitized line ends keep the CR of multi-line values such as windowSetting.
            Using w As Xml.XmlWriter = Xml.XmlWriter.Create(userFile(), New Xml.XmlWriterSettings With {.Indent = True, .NewLineHandling = Xml.NewLineHandling.Entitize})
                saved.Save(w)
            End Using
        End Sub
    End Class
End Namespace
