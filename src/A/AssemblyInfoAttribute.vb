' Defines an attribute that accepts a string argument and discards it.
Namespace A
Friend Class AssemblyInfoAttribute
	Inherits Attribute
	
	Sub New(ByVal str As String)
		MyBase.New()
	End Sub
	
End Class
End Namespace
