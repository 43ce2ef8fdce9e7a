''' <summary>The clock of a test's process, for the schedules that depend on the local day and hour (TimeZoneInfo.ClearCachedData puts it back).</summary>
Friend Module LocalClock
    ''' <summary>Moves this process's clock (Now) to the local time given, through a local time zone that far from UTC.</summary>
    Friend Sub Set_Local_Time(ByVal Local As Date)
        Dim Zone As TimeZoneInfo = TimeZoneInfo.CreateCustomTimeZone("Test", TimeSpan.Zero, "Test", "Test")
        GetType(TimeZoneInfo).GetField("_baseUtcOffset", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).SetValue(Zone, Local - Date.UtcNow)
        Dim Cache As Object = GetType(TimeZoneInfo).GetField("s_cachedData", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).GetValue(Nothing)
        Cache.GetType().GetField("_localTimeZone", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).SetValue(Cache, Zone)
    End Sub
End Module
