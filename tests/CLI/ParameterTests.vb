Imports Cimera_CLI
Imports ZalvaRen.Cimera.Common

''' <summary>The argument rules of CimeraCLI's Parameter.</summary>
Public Class ParameterTests

    <Fact>
    Public Sub ValuesAreCheckedAgainstTheType()
        Dim loPort As New Parameter("ServerPort", Parameter.ParamType.Integer)
        Assert.True(loPort.SetValue("8123"))
        Assert.False(loPort.SetValue("abc"))
        ' The text is all digits but lies above Int32's maximum of 2147483647, so it is rejected.
        Assert.False(loPort.SetValue("99999999999"))
        ' A rejected value leaves the one before.
        Assert.Equal("8123", loPort.Value)

        Dim loProxy As New Parameter("UseProxy", Parameter.ParamType.Boolean)
        Assert.True(loProxy.SetValue("FALSE"))
        Assert.False(loProxy.SetValue("maybe"))
        Assert.Equal("FALSE", loProxy.Value)
    End Sub

    <Fact>
    Public Sub StringsAreCheckedAgainstTheValidValues()
        Dim loMode As New Parameter("Mode", Parameter.ParamType.String, New KeyList("LOCAL,SERVER"))
        Assert.True(loMode.SetValue("LOCAL"))
        Assert.False(loMode.SetValue("REMOTE"))
        ' An empty value is not in the list either, so it is rejected.
        Assert.False(loMode.SetValue(""))
        Assert.Equal("LOCAL", loMode.Value)
        ' The prompt shows the type and then the allowed values as given.
        Assert.Equal("String - choose from LOCAL,SERVER", loMode.GetPromptText)
        ' Without a list any text is taken, an empty one too.
        Dim loServer As New Parameter("Server", Parameter.ParamType.String)
        ' Only a list of valid values makes a String parameter reject text.
        Assert.True(loServer.SetValue(""))
    End Sub

End Class
