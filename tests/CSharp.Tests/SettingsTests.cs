/*
 * Round-trips ZennelixSettings through XML flattened to one line: SerializeToXML writes it, line
 * breaks are stripped, DeserializeSerializeXml reads it back, and strict equivalence compares the
 * public members.
 */
using TimerStopWatch.ViewModels;
using Xunit;

public class SettingsTests
{
    [Fact]
    public void SavedSettingsComeBackFromTheOneLineFile()
    {
        var saved = new ZennelixSettings { Vibrate = true, Lock = true, RunWhenLocked = false, HR = 11, Min = 30, Sec = 5, Multi = 3, TrialCount = 7 };
        // As App.SaveDataToIsolatedStorage writes it and ReadIsolateStorage reads it back.
        string line = saved.SerializeToXML().Replace("\r", "").Replace("\n", "");

        var loaded = line.DeserializeSerializeXml<ZennelixSettings>();

        Assert.Equivalent(saved, loaded, strict: true);
    }
}
