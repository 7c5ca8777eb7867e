''' <summary>
''' Starts the built Abzu.exe as a user does: in a terminal 60 columns wide (script gives it one),
''' with its own XDG_DATA_HOME for saved settings, typing each line and then ending the input.
''' </summary>
Public Module Shell

  Public Function NewDataHome() As String
    Dim folder As String = System.IO.Path.Combine(System.IO.Path.GetTempPath(), System.IO.Path.GetRandomFileName())
    System.IO.Directory.CreateDirectory(folder)
    Return folder
  End Function

  ''' <summary>
  ''' Returns what followed each prompt: item k is the answer to line k (1-based), the last item is
  ''' what followed the prompt at end of input. Escape sequences, carriage returns and an echo of
  ''' the typed line are taken out.
  ''' </summary>
  Public Function Run(ByVal dataHome As String, ByVal ParamArray lines() As String) As String()
    Dim exe As String = GetType(Abzu.command).Assembly.Location
    Dim info As New System.Diagnostics.ProcessStartInfo("script", "-qec ""stty cols 60; exec mono '" & exe & "'"" /dev/null")
    info.UseShellExecute = False
    info.RedirectStandardInput = True
    info.RedirectStandardOutput = True
    info.EnvironmentVariables("XDG_DATA_HOME") = dataHome
    Dim output As String
    Using child As System.Diagnostics.Process = System.Diagnostics.Process.Start(info)
      child.StandardInput.Write(String.Join(vbLf, lines) & vbLf)
      child.StandardInput.Close()
      output = child.StandardOutput.ReadToEnd()
      child.WaitForExit()
      Assert.Equal(0, child.ExitCode)
    End Using
    output = System.Text.RegularExpressions.Regex.Replace(output, "\x1B(\[[0-9;?]*[A-Za-z]|[=>])|\r", "")
    Dim answers() As String = output.Split(New String() {"Abzu: "}, StringSplitOptions.None)
    Assert.Equal(lines.Length + 2, answers.Length)
    For k As Integer = 1 To lines.Length
      Dim firstLine As String = answers(k).Split(CChar(vbLf))(0)
      If firstLine <> "" AndAlso lines(k - 1).EndsWith(firstLine) Then answers(k) = answers(k).Substring(firstLine.Length)
    Next
    Return answers
  End Function

End Module
