' Models a console command as a named entry in a shared registry that holds sorted parameter and
' argument descriptions and raises exec when run. Registration happens in the name-taking
' constructors: registerCommand only constructs an instance, and the constructor adds it to
' cmdList under its name. Callers then look the command up by name, attach an exec handler and
' fill params or args before asking for help. This order matters because help builds the usage
' line from those dictionaries on its first call and caches it.
Imports System
Imports System.Linq


Partial Public Class command : Inherits System.MarshalByRefObject

#Region "Globals"

  ''' <summary>
  ''' One registry is shared by every instance, keyed by command name with the default
  ''' case-sensitive string comparison; handlers and help lookups all go through it.
  ''' </summary>
  Public Shared cmdList As New Dictionary(Of String, command)


  Private _cmdValue As String = ""
  Private _paramsValue As New SortedDictionary(Of String, String)
  Private _argsValue As New SortedDictionary(Of String, String)
  Private _cmdformatValue As String
  Private _description As String
  Private _funcVal As String
  Private _actionTypeVal As Char


#End Region


#Region "events"

  Public Event exec(ByRef params() As String, ByRef args() As String)

#End Region

  Private ReadOnly mdteCreationTime As DateTime = DateTime.Now  'Do not put in a constructor

#Region "Constructors"
  Public Sub New()
  End Sub

  ''' <summary>
  ''' Adds to cmdList without checking first, so a name that is already registered makes
  ''' Dictionary.Add throw and leaves the registry unchanged.
  ''' </summary>
  Public Sub New(ByVal NewCmd As String)
    Me.cmd = NewCmd
    cmdList.Add(NewCmd, Me)
  End Sub

  ''' <summary>
  ''' params and args are two-column arrays, with column 0 as the key and column 1 as its
  ''' description. A duplicate name is reported through _error and the instance stays unregistered,
  ''' so later cmdList lookups return the earlier command.
  ''' </summary>
  Public Sub New(ByVal NewCmd As String, ByVal description As String, Optional ByVal params(,) As String = Nothing, _
                    Optional ByVal args(,) As String = Nothing)

    Me.cmd = NewCmd
    Me.description = description
    If Not params Is Nothing Then Me.convert_arrayTo_kvp(params, _paramsValue)
    If Not args Is Nothing Then Me.convert_arrayTo_kvp(args, _argsValue)

    If cmdList.ContainsKey(NewCmd) Then
      _error.printerror(String.Format("Command '{0}' could not be registerd because it a command with the same name already exists", NewCmd), False, False)
    Else
      cmdList.Add(NewCmd, Me)
    End If

  End Sub
#End Region

  Public Shared Sub registerCommand(ByVal NewCmd As String)
    Dim cmdVal As New command(NewCmd)
  End Sub

  Public Shared Sub registerCommand(ByVal NewCmd As String, ByVal description As String, Optional ByVal params(,) As String = Nothing, _
                        Optional ByVal args(,) As String = Nothing)
    Dim cmdVal As New command(NewCmd, description, params, args)
  End Sub



#Region "Properties"

  Public Property cmd() As String
    Get
      Return _cmdValue
    End Get
    Set(ByVal value As String)
      _cmdValue = value
    End Set
  End Property

  Public Property params() As SortedDictionary(Of String, String)
    Get
      Return _paramsValue
    End Get
    Set(ByVal value As SortedDictionary(Of String, String))
      _paramsValue = value
    End Set
  End Property

  Public Property args() As SortedDictionary(Of String, String)
    Get
      Return _argsValue
    End Get
    Set(ByVal value As SortedDictionary(Of String, String))
      _argsValue = value
    End Set
  End Property

  Public ReadOnly Property syntax() As String
    Get
      Return _cmdformatValue
    End Get
  End Property

  Public Property description() As String
    Get
      Return _description
    End Get
    Set(ByVal value As String)
      _description = value
    End Set
  End Property

  Public Property func() As String
    Get
      Return _funcVal
    End Get
    Set(ByVal value As String)
      _funcVal = value
    End Set
  End Property

#End Region

#Region "methods"

  ''' <summary>
  ''' RaiseEvent with no handler attached does nothing, so a registered command without an exec
  ''' handler ignores main.
  ''' </summary>
  Public Sub [main](Optional ByVal params() As String = Nothing, Optional ByVal args() As String = Nothing)
    RaiseEvent exec(params, args)
  End Sub

  ''' <summary>
  ''' A single parameter is shown as optional " [/key]", and several are shown as " /&lt;key&gt;"
  ''' each; arguments follow as " &lt;key&gt;". SortedDictionary orders the keys, so configure's
  ''' "/m" and "/lm" with its three arguments give " /&lt;/lm&gt; /&lt;/m&gt; &lt;module&gt;
  ''' &lt;newValue&gt; &lt;param&gt;".
  ''' </summary>
  Private Sub generateCMDformat()
    _cmdformatValue = ""
    If Me.params.Count > 1 Then
      For Each param As KeyValuePair(Of String, String) In Me.params
        Me._cmdformatValue &= String.Format(" /<{0}>", param.Key)
      Next
    ElseIf Me.params.Count = 1 Then
      Me._cmdformatValue &= String.Format(" [/{0}]", Me.params.ElementAt(0).Key)
    End If

    'args
    If Me.args.Count >= 1 Then
      For Each arg As KeyValuePair(Of String, String) In Me.args
        Me._cmdformatValue &= String.Format(" <{0}>", arg.Key)
      Next
    End If

  End Sub


  Public Function help() As String
    Dim value As String = ""

    'generate description
    If description IsNot Nothing Then
      value &= Me.description & vbCrLf & vbCrLf
    End If

    ' The format is built only while it is empty, so params or args added after the first help
    ' call don't appear in the usage line.
    If Me.syntax Is Nothing Or Me.syntax = "" Then
      generateCMDformat()
    End If

    ' {0,-8} pads the name to eight columns, and longer names push the syntax to the right.
    value &= String.Format("Usage:{0,-8} {1}", Me.cmd, Me.syntax)

    If Me.params.Count >= 1 Then
      value &= vbCrLf & vbCrLf & "<Parameters>"
      For Each param As KeyValuePair(Of String, String) In Me.params
        value &= vbCrLf & String.Format(" {0,-14}{1}", param.Key, param.Value)
      Next
    End If


    If Me.args.Count >= 1 Then
      value &= vbCrLf & vbCrLf & "<Arguments>"
      For Each arg As KeyValuePair(Of String, String) In Me.args
        value &= vbCrLf & String.Format(" {0,-14}{1}", arg.Key, arg.Value)
      Next
    End If

    Return value
  End Function

  Private Shared Function convert_arrayTo_kvp(ByRef array(,) As String, ByRef _dict As SortedDictionary(Of String, String))
    Dim value As Object
    ' UBound(array, 1) is the last row index, so the 2x2 array {{"a","x"},{"b","y"}} adds a→x and
    ' then b→y; a repeated key makes SortedDictionary.Add throw.
    For index As Integer = 0 To UBound(array, 1)
      _dict.Add(array(index, 0), array(index, 1))
    Next
    Return value
  End Function

  Public Function _updateCommand(ByVal NewCmd As String, ByVal NewParams() As String, ByVal NewArgs() As String) As String
    Me.cmd = NewCmd
    Return Me.help

  End Function

#End Region


#Region "Debug Methods"
  'Intro
  'DebugCodeBase - prints tha codebase which is important for debugging
  'DebugFQName - Full Qualified Name
  'DebugCreationTime - Should never change


  Public ReadOnly Property DebugCodeBase() As String
    Get
      ' Returns the codebase of the assembly that defines command, not that of the caller.
      Dim theType As System.Type = GetType(command)
      Return theType.Assembly.CodeBase
    End Get
  End Property


  ''' <summary>
  ''' The Full Name is important for finding the pieces to load
  ''' </summary>
  Public ReadOnly Property DebugFQName() As String
    Get
      Dim theType As System.Type = GetType(command)
      Return theType.Assembly.GetName.FullName.ToString
    End Get
  End Property


  ''' <summary>
  ''' This value should never change for an instance
  ''' </summary>
  Public ReadOnly Property DebugCreationTime() As DateTime
    Get
      Return mdteCreationTime
    End Get
  End Property

  Public ReadOnly Property DebugHostName() As String
    Get
      Return Environment.MachineName.ToString
    End Get
  End Property

#End Region

End Class
