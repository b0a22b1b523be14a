' Start-up options kept in the main settings store: the realtime filters and the two output delays.
Friend Module Bootstrap
    Friend YamahaFilter, Rav4Filter As Boolean
    Friend OutputDelayA, OutputDelayB As Integer

    Friend Sub Initialize()
        YamahaFilter = ScanUtilities.AppSettings.GetBool("Realtime", "Yamaha Filter", False)
        Rav4Filter = ScanUtilities.AppSettings.GetBool("Realtime", "Rav4 Filter", False)
    End Sub

    Friend Sub SaveSettings()
        ScanUtilities.AppSettings.SetValue("Realtime", "Yamaha Filter", YamahaFilter)
        ScanUtilities.AppSettings.SetValue("Realtime", "Rav4 Filter", Rav4Filter)
        ScanUtilities.AppSettings.SetValue("pidlist", "outputdelaydela", OutputDelayA)
        ScanUtilities.AppSettings.SetValue("pidlist", "outputdelaydelb", OutputDelayB)
        ScanUtilities.AppSettings.SaveToFile()
    End Sub
End Module
