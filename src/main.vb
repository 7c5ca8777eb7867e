Module main

  ''' <summary>
  ''' The shell's loop in console_handler runs while this is True.
  ''' </summary>
  Public active As Boolean = True

  Public Sub Main()
    console_handler.Main()
  End Sub

  ''' <summary>
  ''' Nothing (end of input) ends the shell. The first word names the command; later words that
  ''' start with "/" are its params, the others its args, and an array with no word is Nothing.
  ''' </summary>
  Public Sub readUI(ByVal line As String)
    If line Is Nothing Then
      active = False
      Return
    End If

    Dim words() As String = line.Split(New Char() {}, StringSplitOptions.RemoveEmptyEntries)
    If words.Length = 0 Then Return
    If Not command.cmdList.ContainsKey(words(0)) Then
      _error.printerror("Command not found", False, False)
      Return
    End If

    Dim params() As String = words.Skip(1).Where(Function(w) w.StartsWith("/")).ToArray()
    Dim args() As String = words.Skip(1).Where(Function(w) Not w.StartsWith("/")).ToArray()
    If params.Length = 0 Then params = Nothing
    If args.Length = 0 Then args = Nothing

    Try
      command.cmdList(words(0)).main(params, args)
    Catch ex As incorrectSyntax
      commandHandlers.raiseIncorrectSyntax(ex)
    End Try
  End Sub

End Module
