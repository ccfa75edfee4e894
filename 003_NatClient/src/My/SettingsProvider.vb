Imports System.Configuration

Namespace My
    ''' <summary>
    ''' My.Settings are kept in the userSettings of the config file beside the exe: Mono's own
    ''' provider neither reads them from there nor saves them.
    ''' </summary>
    <SettingsProvider(GetType(ExeConfigSettingsProvider))>
    Partial Friend NotInheritable Class MySettings
    End Class

    ''' <summary>
    ''' Both overrides work on the userSettings section in the file OpenConfig maps, opening that
    ''' file afresh on each call rather than keeping it between a read and a save.
    ''' </summary>
    Friend Class ExeConfigSettingsProvider
        Inherits SettingsProvider

        ''' <summary>
        ''' Must match the section group and section name in the config file; when no such section
        ''' exists, GetPropertyValues sets no serialized value and SetPropertyValues saves nothing.
        ''' </summary>
        Const SectionName As String = "userSettings/NatClient.My.MySettings"

        ''' <summary>
        ''' The program's own config file (under a test run, the test's).
        ''' </summary>
        Private Shared Function OpenConfig() As Configuration
            Return ConfigurationManager.OpenMappedExeConfiguration(New ExeConfigurationFileMap With {.ExeConfigFilename = AppDomain.CurrentDomain.SetupInformation.ConfigurationFile}, ConfigurationUserLevel.None)
        End Function

        Public Overrides Property ApplicationName As String = "NatClient"

        Public Overrides Sub Initialize(name As String, config As Specialized.NameValueCollection)
            ' Passes its own class name whatever name arrives, so the base class always gets a
            ' non-empty provider name.
            MyBase.Initialize(NameOf(ExeConfigSettingsProvider), config)
        End Sub

        Public Overrides Function GetPropertyValues(context As SettingsContext, collection As SettingsPropertyCollection) As SettingsPropertyValueCollection
            Dim section = TryCast(OpenConfig().GetSection(SectionName), ClientSettingsSection)
            Dim values As New SettingsPropertyValueCollection()
            For Each p As SettingsProperty In collection
                Dim v As New SettingsPropertyValue(p)
                Dim el = section?.Settings.Get(p.Name)
                ' Only the text of the value element is taken, which fits values stored as plain
                ' strings, as SetPropertyValues writes them.
                If el IsNot Nothing Then v.SerializedValue = el.Value.ValueXml.InnerText
                ' Values just read are marked clean so that a later save does not write them back
                ' unchanged.
                v.IsDirty = False
                values.Add(v)
            Next
            Return values
        End Function

        Public Overrides Sub SetPropertyValues(context As SettingsContext, collection As SettingsPropertyValueCollection)
            Dim cfg = OpenConfig()
            Dim section = TryCast(cfg.GetSection(SectionName), ClientSettingsSection)
            ' A config file without the section is left as it is; the section is never created
            ' here.
            If section Is Nothing Then Return
            For Each v As SettingsPropertyValue In collection
                ' Only values changed since they were read are written; a clean one keeps whatever
                ' the file holds.
                If Not v.IsDirty Then Continue For
                Dim el = section.Settings.Get(v.Name)
                If el Is Nothing Then
                    el = New SettingElement(v.Name, SettingsSerializeAs.String)
                    section.Settings.Add(el)
                End If
                ' A fresh value element replaces the old one, so nothing from an earlier value
                ' stays in it.
                el.Value.ValueXml = New Xml.XmlDocument().CreateElement("value")
                el.Value.ValueXml.InnerText = v.SerializedValue.ToString()
            Next
            ' ForceSave makes Save write the section whether or not the configuration system
            ' counts it as modified.
            section.SectionInformation.ForceSave = True
            cfg.Save()
        End Sub
    End Class
End Namespace
