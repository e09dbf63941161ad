' Declares an empty class with no members or behaviour of its own.
Imports DALVOTEC.Business
Public Class Messages

End Class
