''' <summary>
''' The command registry as a caller's code uses it.
''' </summary>
Public Class CommandTests

  <Fact>
  Public Sub RegisteredCommand_RunsItsExecHandlerAndRenamesForHelp()
    ' Registered with no params and one arg, so its usage line shows only <target>.
    command.registerCommand("callerRun", "run by a caller", Nothing, New String(,) {{"target", "what to run"}})
    Dim received() As String = Nothing
    ' exec hands both arrays ByRef, so the lambda declares them ByRef and copies args out for the
    ' assert.
    AddHandler command.cmdList("callerRun").exec, Sub(ByRef params() As String, ByRef args() As String) received = args
    command.cmdList("callerRun").main(Nothing, New String() {"x"})
    Assert.Equal(New String() {"x"}, received)
    ' _updateCommand returns help under the new name, while the registry key checked next stays
    ' callerRun.
    Assert.Contains("Usage:renamed   <target>", command.cmdList("callerRun")._updateCommand("renamed", Nothing, Nothing))
    Assert.True(command.cmdList.ContainsKey("callerRun"))
  End Sub

  <Fact>
  Public Sub Help_ShowsOneParamAsOptionalAndSeveralAsKeys()
    command.registerCommand("oneParam", "one", New String(,) {{"x", "the x"}})
    command.registerCommand("twoParams", "two", New String(,) {{"y", "the y"}, {"x", "the x"}})
    Assert.Contains("Usage:oneParam  [/x]" & vbCrLf & vbCrLf & "<Parameters>" & vbCrLf & " x             the x", command.cmdList("oneParam").help())
    ' Registered y then x, yet the usage lists /<x> before /<y>.
    Assert.Contains("Usage:twoParams  /<x> /<y>", command.cmdList("twoParams").help())
  End Sub

  <Fact>
  Public Sub RegisteringANameTwice_KeepsTheFirst()
    command.registerCommand("twice", "first")
    command.registerCommand("twice", "second")
    Assert.Equal("first", command.cmdList("twice").description)
    ' Registering the same name a third time, with only the name, must throw ArgumentException.
    Assert.Throws(Of ArgumentException)(Sub() command.registerCommand("twice"))
  End Sub

End Class
