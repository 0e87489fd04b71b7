' Stand-in for the parts of Rhino 4's .NET SDK (Rhino_DotNET, namespace RMA.Rhino) that the plug-in
' uses. It is not Rhino: RunScript cannot run RhinoScript here, so it shows the macro instead.
Namespace RMA.Rhino

  ''' <summary>What Rhino hands to a running command; the plug-in's commands read nothing from it.</summary>
  Public Interface IRhinoCommandContext
  End Interface

  Public Interface IRhinoCommand
    Enum result
      success
    End Enum
  End Interface

  ''' <summary>A command that Rhino registers under its EnglishCommandName and CommandUUID.</summary>
  Public MustInherit Class MRhinoScriptCommand
    Public MustOverride Function CommandUUID() As Guid
    Public MustOverride Function EnglishCommandName() As String
    Public MustOverride Function RunCommand(context As IRhinoCommandContext) As IRhinoCommand.result
  End Class

  ''' <summary>The class that Rhino creates when it loads a .NET plug-in.</summary>
  Public MustInherit Class MRhinoUtilityPlugIn
    Public MustOverride Function PlugInID() As Guid
    Public MustOverride Function PlugInName() As String
    Public MustOverride Function PlugInVersion() As String
    ''' <summary>Rhino goes on loading the plug-in only when this returns 1.</summary>
    Public MustOverride Function OnLoadPlugIn() As Integer
  End Class

  ''' <summary>The running application.</summary>
  Public Class MRhinoApp
    ''' <summary>Every macro handed to RunScript, oldest first.</summary>
    Public ReadOnly Scripts As New List(Of String)

    ''' <summary>Writes the macro, unchanged, as the text that Rhino would run, and keeps it.</summary>
    Public Function RunScript(script As String, echo As Integer) As Boolean
      Scripts.Add(script)
      Console.WriteLine(script)
      Return True
    End Function
  End Class

  Public Class RhUtil
    Private Shared ReadOnly App As New MRhinoApp()

    Public Shared Function RhinoApp() As MRhinoApp
      Return App
    End Function
  End Class

End Namespace
