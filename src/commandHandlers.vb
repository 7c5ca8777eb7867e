' Registers the shell's commands and holds the handlers that run when a command's exec event
' fires. PopulateCommands fills command.cmdList, attaches handlers to help, version, configure and
' print, and wires incSyn to the syntax-error handler; the other commands get only help text. Each
' handler branches on whether params and args are Nothing, and configure and print read and write
' application settings by name. Syntax errors travel as incorrectSyntax exceptions and reach the
' help printer through raiseIncorrectSyntax and incSyn.
Imports System.Collections.Generic
Imports System.Linq
Imports System.Configuration
Imports System

Module commandHandlers


#Region "Globals"

#End Region


#Region "Events"
  ''' <summary>
  ''' Raised by raiseIncorrectSyntax and handled by _incorrectSyntax_eventhandler, which
  ''' PopulateCommands attaches.
  ''' </summary>
  Public Event incSyn(ByRef ex As incorrectSyntax)

#End Region

#Region "Methods"

  ''' <summary>
  ''' Must run once before any lookup, since every step after registerCommand indexes cmdList by
  ''' name. A second call adds the incSyn handler again, reports each name as a duplicate, and then
  ''' throws when args.Add meets an existing key.
  ''' </summary>
  Public Sub PopulateCommands()


    AddHandler incSyn, AddressOf _incorrectSyntax_eventhandler


    command.registerCommand("help", String.Format("Provides help information for {0} registered commands", My.Application.Info.AssemblyName))
    ' The description overload is used, so a clashing name is reported rather than thrown, and
    ' this line then edits whichever command already holds the key.
    command.cmdList("help").args.Add("[command]", "Optional, command to display help of, can specify more then 1")
    ' exec handlers receive the arrays passed to command.main, so their own Optional defaults
    ' don't apply when they are called through the event.
    AddHandler command.cmdList("help").exec, AddressOf help_EventHandler

    command.registerCommand("version", String.Format("Displays version of {0} ", My.Application.Info.AssemblyName))
    AddHandler command.cmdList("version").exec, AddressOf version_EventHandler

    command.registerCommand("addServer", "register a new server instance with RSMA")
    command.cmdList("addServer").args.Add("instanceName", "Name of the Server instance to be added")
    command.cmdList("addServer").args.Add("game", "Game Type of the new Server Instance")
    command.cmdList("addServer").args.Add("gameManager", "gameManager of the new Server Instance")

    command.registerCommand("editServer", "edit existing server instance")
    command.cmdList("editServer").args.Add("instanceName", " New Name of the Server instance")
    command.cmdList("editServer").args.Add("game", "New Game Type of the Server Instance")
    command.cmdList("editServer").args.Add("gameManager", "New gameManager of the Server Instance")


    command.registerCommand("generateFile", "edit existing server instance")
    command.cmdList("generateFile").args.Add("fileType", " New Name of the Server instance")
    command.cmdList("generateFile").args.Add("serverInstance", "New Game Type of the Server Instance")
    ' Keys are shown verbatim in the help output, so this one prints as <opt: targetLocation>.
    command.cmdList("generateFile").args.Add("opt: targetLocation", "[optional] target location of the file to be generated")


    command.registerCommand("configure", "manipulate module parameters")
    command.cmdList("configure").params.Add("/m", "negate module")
    command.cmdList("configure").params.Add("/lm", "List modules")
    command.cmdList("configure").args.Add("module", "module name space to edit")
    command.cmdList("configure").args.Add("param", "param to modify")
    command.cmdList("configure").args.Add("newValue", "new value to set to")
    AddHandler command.cmdList("configure").exec, AddressOf configure_EventHandler


    command.registerCommand("print", "print a module property or object")
    command.cmdList("print").params.Add("/m", "negate module")
    command.cmdList("print").params.Add("/lm", "List modules")
    command.cmdList("print").args.Add("module", "module name space to edit")
    command.cmdList("print").args.Add("param", "param to print")
    AddHandler command.cmdList("print").exec, AddressOf print_EventHandler

    command.registerCommand("addGameManager", "register game manager")

    command.cmdList("addGameManager").args.Add("name", "name of the game manager")
    command.cmdList("addGameManager").args.Add("regex", "param to modify")

    command.registerCommand("addGame", "register game manager")

    command.cmdList("addGame").args.Add("name", "name of the game manager")
    command.cmdList("addGame").args.Add("gameManager", "game manager")

    ' loadComplex has neither params nor args, so its usage line is just the padded name.
    command.registerCommand("loadComplex", "load complex file templates")


  End Sub

  Public Sub [main]()
    Dim emptyPair As New KeyValuePair(Of String, String)("", "")
    Dim pairs() As KeyValuePair(Of String, String) = {emptyPair, emptyPair}


  End Sub


  Public Function convert_arrayTo_kvp(ByRef array(,) As Object, ByRef _dict As SortedDictionary(Of Object, Object))
    Dim value As Object
    For index As Integer = 0 To UBound(array, 1)
      _dict.Add(array(index, 0), array(index, 1))
    Next
    Return value
  End Function


  'help
  Public Function [help_EventHandler](Optional ByRef params() As String = Nothing, Optional ByRef args() As String = Nothing)
    ' Width left after the 20-column name field and one spare column. With a BufferWidth of 80,
    ' descriptionWidth is 59.
    Dim descriptionWidth As Integer = System.Console.BufferWidth - 21

    ' With neither params nor args, every registered command is listed with its description
    ' wrapped into a column that starts at position 20.
    If params Is Nothing Then
      If args Is Nothing Then
        For Each cmd As KeyValuePair(Of String, command) In command.cmdList

          ' Every listed command needs a description; Nothing here throws. With descriptionWidth =
          ' 59, a 130-character description prints as 59, 59 and 12 characters.
          If cmd.Value.description.Length > descriptionWidth Then
            Dim linecount As Integer = cmd.Value.description.Length / descriptionWidth - 1

            'first line
            System.Console.WriteLine("{0,-20}{1}", cmd.Key, cmd.Value.description.Substring(0, descriptionWidth))


            'next line
            Dim index As Integer = descriptionWidth
            ' Starts at descriptionWidth because the first chunk is already printed. Math.Min
            ' shortens the last chunk to what remains.
            While index < cmd.Value.description.Length
              System.Console.WriteLine("{0,-20}{1}", " ", cmd.Value.description.Substring(index, Math.Min(descriptionWidth, cmd.Value.description.Length - index)))
              index += descriptionWidth
            End While
            System.Console.WriteLine()

          Else
            System.Console.WriteLine("{0,-20}{1}", cmd.Key, cmd.Value.description)
          End If

        Next

      ElseIf args.Count = 1 Then
        ' Reached with exactly one name. Arrays get Count through System.Linq, and an empty args
        ' array falls through every branch and prints nothing.
        Try
          System.Console.WriteLine(command.cmdList(args(0)).help)
        Catch ex As System.Collections.Generic.KeyNotFoundException
          _error.printerror("Command not found", False, False)
        End Try

      ElseIf args.Count > 1 Then
        ' An unknown name ends the loop at that point: help for the names before it is already
        ' printed and the rest are skipped.
        Try
          System.Console.WriteLine()
          For Each cmdvalue As String In args
            System.Console.WriteLine(command.cmdList(cmdvalue).help)
            System.Console.WriteLine()
          Next
        Catch ex As System.Collections.Generic.KeyNotFoundException
          _error.printerror("Command not found", False, False)
        End Try
      End If

    Else
      If args Is Nothing Then


      Else

      End If
    End If

  End Function

  'version
  Public Function [version_EventHandler](Optional ByRef params() As String = Nothing, Optional ByRef args() As String = Nothing)

    If params Is Nothing Then
      If args Is Nothing Then
        ' The version is written through its ToString in major.minor.build.revision form.
        System.Console.WriteLine(My.Application.Info.Version)
      End If
    Else
      If args Is Nothing Then
      End If
    End If
  End Function


  'configure
  Public Function [configure_EventHandler](Optional ByRef params() As String = Nothing, Optional ByRef args() As String = Nothing)
    If params Is Nothing Then
      If args Is Nothing Then
        'configure
      Else
        ' Exactly one argument skips this block. With none, the error is printed; with two or
        ' more, args(0) names the setting and args(1) gives its new value, and any further
        ' arguments are ignored.
        If args.Length <> 1 Then
          If args.Length < 1 Then
            _error.printerror("Not enough parameters passed", False, False)
          Else
            Try
              ' The assignment goes through the settings indexer, so a name that is not defined
              ' among the application settings throws SettingsPropertyNotFoundException before
              ' Save runs.
              My.Settings(args(0)) = args(1)
              My.Settings.Save()
            Catch ex As System.Configuration.SettingsPropertyNotFoundException
              _error.printerror(ex.Message, True, False)
            End Try
          End If
        End If
      End If
    Else
      If args Is Nothing Then
      End If
    End If
  End Function


  'print
  Public Function [print_EventHandler](Optional ByRef params() As String = Nothing, Optional ByRef args() As String = Nothing)
    If params Is Nothing Then
      If args Is Nothing Then

        ' Propagates out through RaiseEvent and command.main to the code that invoked the command.
        Throw New Abzu.incorrectSyntax("print")

      Else
        ' One argument uses the tab and double-quote layout; two or more print the same setting in
        ' a single-quoted layout and read only args(0).
        If args.Length = 1 Then
          Try
            System.Console.WriteLine(vbTab & "Setting " & ControlChars.Quote & args(0) & ControlChars.Quote & " = " & ControlChars.Quote & My.Settings(args(0)) & ControlChars.Quote)
          Catch ex As System.Configuration.SettingsPropertyNotFoundException
            _error.printerror(ex.Message, True, False)
          End Try

        ElseIf args.Length < 1 Then
          _error.printerror("Not enough parameters passed", False, False)

        Else
          Try
            System.Console.WriteLine(String.Format("Setting '{0}' = '{1}'", args(0), My.Settings(args(0))))
          Catch ex As System.Configuration.SettingsPropertyNotFoundException
            _error.printerror(ex.Message, True, False)
          End Try


        End If
      End If
    Else
      If args Is Nothing Then
      End If
    End If
  End Function

  Public Function [blank_EventHandler](Optional ByRef params() As String = Nothing, Optional ByRef args() As String = Nothing)
    If params Is Nothing Then
      If args Is Nothing Then
        ' Prints the application version, as version_EventHandler does, when called with neither
        ' params nor args.
        System.Console.WriteLine(My.Application.Info.Version)
      End If
    Else
      If args Is Nothing Then
      End If
    End If
  End Function


#Region "Core Methods"
  Public Function [examineProcess](ByVal id As Integer)
    Try
      ' GetProcessById throws ArgumentException for an id with no running process; the Catch
      ' absorbs that and any other exception, so callers see no error.
      Dim theProcess As System.Diagnostics.Process = System.Diagnostics.Process.GetProcessById(id)
      If theProcess.Responding Then

      End If
    Catch ex As Exception
    Finally

    End Try
  End Function
#End Region


#Region "Events"

  ' An event is raised only inside its own module, so the shell hands a caught incorrectSyntax here.
  Public Sub raiseIncorrectSyntax(ByVal ex As incorrectSyntax)
    RaiseEvent incSyn(ex)
  End Sub

  'incorrectSyntax
  Private Function [_incorrectSyntax_eventhandler](Optional ByRef ex As incorrectSyntax = Nothing)
    ' Both branches print the same error line; when an exception is passed, help for its cmd
    ' follows if that name is in cmdList.
    If ex Is Nothing Then
      _error.printerror("Invalid Syntax", False, False)
    Else
      _error.printerror("Invalid Syntax", False, False)

      If command.cmdList.ContainsKey(ex.cmd) Then
        System.Console.WriteLine(command.cmdList(ex.cmd).help)
      Else
        System.Console.WriteLine("how the hell did we get here!")
      End If
    End If
  End Function
#End Region


#End Region

End Module
