' Exception thrown for malformed command input; it carries the command name in cmd so the syntax
' handler can look up and print that command's help.
Imports System

Class incorrectSyntax : Inherits Exception

#Region "Globals"

  Private _cmdValue As String

#End Region

#Region "Constructors"

  Public Sub New(ByVal _cmd As String)
    MyBase.New("Incorrect command Syntax entered for " & ControlChars.Quote & _cmd & ControlChars.Quote)
    Me.cmd = _cmd
  End Sub


#End Region

#Region "Properties"
  Public Property cmd() As String
    Get
      Return _cmdValue
    End Get
    Set(ByVal value As String)
      _cmdValue = value
    End Set
  End Property

#End Region

End Class
