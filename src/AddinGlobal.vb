''' <summary>
''' Shared fields last for the whole add-in session; the two path strings start empty rather than
''' Nothing.
''' </summary>
Public Class AddinGlobal

    Public Shared lastSelectedPath As String = String.Empty                'Current opened file
    Public Shared lastSelectedFileDirectory As String = String.Empty       'Current opened file folder
    Public Shared BackColour As Color                                      'Original color
    Public Shared ForeColour As Color                                      'Original control color
    Public Shared ControlBackColour As Color                               'Control back color
    Public Shared ControlHighlightedColour As Color                        'Control high-brightness color

End Class
