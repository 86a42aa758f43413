''' <summary>
''' Declares an empty Friend class with no members or behaviour.
''' </summary>
Friend Class NewFileForm

End Class
