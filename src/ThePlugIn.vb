Imports RMA.Rhino

''' <summary>
''' The class Rhino creates when it loads the plug-in; Rhino then finds and registers the commands.
''' </summary>
Public Class ThePlugIn
  Inherits MRhinoUtilityPlugIn

  Public Overrides Function PlugInID() As System.Guid
    Return New Guid("{9e391be5-c37e-4dd5-e960-8d4819c5b40b}")
  End Function

  Public Overrides Function PlugInName() As String
    Return "App"
  End Function

  Public Overrides Function PlugInVersion() As String
    Return "1.0"
  End Function

  Public Overrides Function OnLoadPlugIn() As Integer
    Return 1
  End Function

End Class
