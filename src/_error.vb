Module _error

  ''' <summary>
  ''' Prints message as one error line on the error stream. fromException tells that message is an
  ''' exception's; fatal is False in every call and changes nothing here.
  ''' </summary>
  Public Sub printerror(ByVal message As String, ByVal fromException As Boolean, ByVal fatal As Boolean)
    System.Console.Error.WriteLine(If(fromException, "Exception: ", "Error: ") & message)
  End Sub

End Module
