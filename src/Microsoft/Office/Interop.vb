' Declares an empty Interop class inside the Microsoft.Office namespace.
Namespace Microsoft.Office

Class Interop

End Class
End Namespace
