''' <summary>
''' Called first by every command's RunCommand.
''' </summary>
Public Module LibraryLoader_9e391be5_c37e_4dd5_e960_8d4819c5b40b
  Public Sub LoadLibraries()
    ' The plug-in carries no shared script library: every command's script defines each Sub it
    ' calls, so there is nothing to load.
  End Sub
End Module
