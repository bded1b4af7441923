''' <summary>
''' Ordered, indexable list of Image objects, visible only within its assembly, adding no members
''' beyond List(Of Image).
''' </summary>
Friend Class ImageSequence
	Inherits List(Of Image)
End Class
