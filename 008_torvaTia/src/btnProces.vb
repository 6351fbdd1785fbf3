''' <summary>
''' Empty class with no members, fields or base type here.
''' </summary>
Class btnProces

End Class
