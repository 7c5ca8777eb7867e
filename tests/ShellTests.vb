''' <summary>
''' The jobs at the Abzu: prompt, each through the built Abzu.exe in a terminal.
''' </summary>
Public Class ShellTests

  <Fact>
  Public Sub Shell_SkipsBlankLineReportsUnknownNameAndSaysByeAtEndOfInput()
    ' Answer 1 follows the blank line, 2 the capitalized name, 3 the version with a param, and 4
    ' the prompt at end of input, where readUI gets Nothing and the shell stops.
    Dim answers() As String = Shell.Run(Shell.NewDataHome(), "", "Version", "version /x")
    Assert.Equal("", answers(1).Trim())
    Assert.Contains("Error: Command not found", answers(2))
    Assert.Equal("", answers(3).Trim())
    Assert.Equal("Bye...", answers(4).Trim())
  End Sub

  <Fact>
  Public Sub Help_ListsEveryCommandWrappedToTheTerminalWidth()
    Dim listing As String = Shell.Run(Shell.NewDataHome(), "help")(1)
    ' At 60 columns each entry uses 20 columns for the padded name and 39 description characters
    ' per line, 59 in all, so the text breaks after "regi" and goes on under 20 spaces.
    Assert.Contains("help                Provides help information for Abzu regi" & vbLf & "                    stered commands" & vbLf, listing)
    For Each name As String In {"version", "addServer", "editServer", "generateFile", "configure", "print", "addGameManager", "addGame", "loadComplex"}
      ' The leading line feed ties each name to the start of a listing line.
      Assert.Contains(vbLf & name.PadRight(20), listing)
    Next
  End Sub

  <Fact>
  Public Sub HelpName_PrintsEachHelpUntilAnUnknownName()
    ' Printing stops at nosuch, so the help for loadComplex, named after it, never appears.
    Dim answers() As String = Shell.Run(Shell.NewDataHome(), "help print version nosuch loadComplex", "help nosuch")
    Assert.Contains("print a module property or object" & vbLf & vbLf & "Usage:print     /</lm> /</m> <module> <param>" & vbLf & vbLf & "<Parameters>" & vbLf & " /lm           List modules", answers(1))
    Assert.Contains("<Arguments>" & vbLf & " module        module name space to edit", answers(1))
    Assert.Contains("Usage:version  ", answers(1))
    Assert.Contains("Error: Command not found", answers(1))
    Assert.DoesNotContain("Usage:loadComplex", answers(1))
    Assert.Contains("Error: Command not found", answers(2))
  End Sub

  <Fact>
  Public Sub Version_PrintsTheAssemblyVersion()
    Assert.Equal("1.0.0.0", Shell.Run(Shell.NewDataHome(), "version")(1).Trim())
  End Sub

  <Fact>
  Public Sub Configure_SavesASettingThatTheNextStartPrints()
    Dim dataHome As String = Shell.NewDataHome()
    ' The third line names an unknown setting, which comes back as a printed exception naming it.
    Dim answers() As String = Shell.Run(dataHome, "configure gameManager steam", "configure targetLocation", "configure nosuch 1")
    Assert.Equal("", answers(1).Trim())
    Assert.Equal("", answers(2).Trim())
    Assert.Contains("Exception: ", answers(3))
    Assert.Contains("nosuch", answers(3))
    ' A second start on the same data home prints the value set in the first, so the setting
    ' outlives the process.
    Assert.Equal(vbTab & "Setting ""gameManager"" = ""steam""", Shell.Run(dataHome, "print gameManager")(1).Trim(CChar(vbLf)))
  End Sub

  <Fact>
  Public Sub Print_QuotesByTheNumberOfNamesAndReportsAnUnknownName()
    Dim answers() As String = Shell.Run(Shell.NewDataHome(), "print targetLocation", "print targetLocation gameManager", "print nosuch")
    ' One name prints a tab and double quotes; two names print single quotes.
    Assert.Equal(vbTab & "Setting ""targetLocation"" = """"", answers(1).Trim(CChar(vbLf)))
    Assert.Equal("Setting 'targetLocation' = ''", answers(2).Trim())
    Assert.Contains("Exception: ", answers(3))
  End Sub

  <Fact>
  Public Sub PrintAlone_ReportsInvalidSyntaxWithPrintsHelpAndTheShellGoesOn()
    Dim answers() As String = Shell.Run(Shell.NewDataHome(), "print", "version")
    ' readUI catches the syntax error and prints it with the command's help, and the next line
    ' still runs.
    Assert.StartsWith("Error: Invalid Syntax" & vbLf & "print a module property or object", answers(1).TrimStart(CChar(vbLf)))
    Assert.Contains("Usage:print     /</lm> /</m> <module> <param>", answers(1))
    Assert.Equal("1.0.0.0", answers(2).Trim())
  End Sub

  <Fact>
  Public Sub ListedOnlyCommands_ShowTheirHelpAndDoNothingWhenRun()
    ' addServer takes args and a param but prints nothing.
    Dim answers() As String = Shell.Run(Shell.NewDataHome(), "addServer a b /c", "help addServer")
    Assert.Equal("", answers(1).Trim())
    Assert.Contains("Usage:addServer  <game> <gameManager> <instanceName>", answers(2))
  End Sub

End Class
