Imports System.IO
Imports System.Reflection
Imports System.Text
Imports Xunit

''' <summary>
''' The confirm sound that CONFIRM_SOUND hands to SoundPlayer, read through the program's own
''' My.Resources.interface_confirm in the built ForceWindow.exe.
''' </summary>
Public Class ConfirmSoundTests

    <Fact>
    Public Sub InterfaceConfirmIsAPcmWave()
        Dim program As Assembly = Assembly.LoadFrom(Path.Combine(AppContext.BaseDirectory, "ForceWindow.exe"))
        Dim resources As Type = program.GetType("ForceWindow.My.Resources.Resources", True)
        Dim sound As Stream = resources.GetProperty("interface_confirm", BindingFlags.NonPublic Or BindingFlags.Static).GetValue(Nothing)

        Assert.NotNull(sound)
        Dim header(35) As Byte
        Assert.Equal(header.Length, sound.Read(header, 0, header.Length))

        Assert.Equal("RIFF", Encoding.ASCII.GetString(header, 0, 4))
        Assert.Equal("WAVE", Encoding.ASCII.GetString(header, 8, 4))
        Assert.Equal("fmt ", Encoding.ASCII.GetString(header, 12, 4))
        ' Format tag 1 is PCM, the only encoding SoundPlayer plays.
        Assert.Equal(1, BitConverter.ToInt16(header, 20))
    End Sub

End Class
