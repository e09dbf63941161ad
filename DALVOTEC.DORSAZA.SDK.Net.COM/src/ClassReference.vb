' Lets implementers expose an underlying object through read-only RefClass.
Option Strict On
Option Explicit On

Public Interface ClassReference
    ReadOnly Property RefClass() As Object
End Interface
