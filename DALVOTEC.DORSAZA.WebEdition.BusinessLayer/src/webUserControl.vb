' Abstract UserControl base with no members of its own.
Option Explicit On
Option Strict On

Imports System.Web.UI


Public MustInherit Class webUserControl
    Inherits UserControl

End Class
