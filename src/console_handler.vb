' Runs the interactive shell: it registers commands once, then prompts and hands each typed line
' to readUI until active turns false.
Imports System
Imports Abzu.main

Public Class console_handler

#Region "Methods"
  Public Shared Function [Main]() As Boolean
    commandHandlers.PopulateCommands()
    While (active)
      System.Console.Write(ControlChars.CrLf & "Abzu: ")
      Dim cmd As String = System.Console.ReadLine()
      readUI(cmd)
    End While
    System.Console.WriteLine("Bye...")

    Return True
  End Function
#End Region

End Class
