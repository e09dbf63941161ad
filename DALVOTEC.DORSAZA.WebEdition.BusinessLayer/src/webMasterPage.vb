' Abstract MasterPage base with no members of its own.
Option Explicit On
Option Strict On

Imports System.Web.UI


Public MustInherit Class webMasterPage
    Inherits MasterPage
End Class
