' Stand-in for Rhino's side of loading a .NET plug-in and typing its commands; not Rhino.
Imports System.Reflection
Imports RMA.Rhino

''' <summary>
''' Loads a plug-in assembly as Rhino loads a .rhp, registers its commands, and runs the commands
''' typed at the Command: prompt.
''' </summary>
Public Class RhinoCommandLine
  ''' <summary>The registered commands by English name, matched without regard to case.</summary>
  Public ReadOnly Commands As New Dictionary(Of String, MRhinoScriptCommand)(StringComparer.OrdinalIgnoreCase)

  ''' <summary>
  ''' Creates the plug-in class and registers each command class; returns False, registering
  ''' nothing, when OnLoadPlugIn does not return 1.
  ''' </summary>
  Public Function LoadPlugIn(assemblyPath As String) As Boolean
    Dim types = Assembly.LoadFrom(assemblyPath).GetTypes().Where(Function(t) Not t.IsAbstract)
    Dim plugIn = CType(Activator.CreateInstance(types.Single(Function(t) t.IsSubclassOf(GetType(MRhinoUtilityPlugIn)))), MRhinoUtilityPlugIn)
    If plugIn.OnLoadPlugIn() <> 1 Then Return False
    For Each t In types.Where(Function(c) c.IsSubclassOf(GetType(MRhinoScriptCommand)))
      Dim command = CType(Activator.CreateInstance(t), MRhinoScriptCommand)
      If Commands.ContainsKey(command.EnglishCommandName()) OrElse Commands.Values.Any(Function(c) c.CommandUUID() = command.CommandUUID()) Then
        Console.WriteLine("Command " & command.EnglishCommandName() & " not registered: its name or id is already in use")
      Else
        Commands.Add(command.EnglishCommandName(), command)
      End If
    Next
    Return True
  End Function

  ''' <summary>Runs the typed command and gives back the line printed after it.</summary>
  Public Function Execute(typed As String) As String
    Dim command As MRhinoScriptCommand = Nothing
    If Not Commands.TryGetValue(typed.Trim(), command) Then Return "Unknown command: " & typed.Trim()
    Return command.RunCommand(Nothing).ToString()
  End Function

  ''' <summary>Loads the plug-in named by the first argument, then reads one command name a line.</summary>
  Public Shared Function Main(args As String()) As Integer
    Dim rhino As New RhinoCommandLine()
    If Not rhino.LoadPlugIn(args(0)) Then
      Console.WriteLine("The plug-in did not load")
      Return 1
    End If
    Do
      Console.Write("Command: ")
      Dim typed = Console.ReadLine()
      If typed Is Nothing Then Return 0
      Console.WriteLine(rhino.Execute(typed))
    Loop
  End Function
End Class
