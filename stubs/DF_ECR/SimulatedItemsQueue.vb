' Stand-in for the DF_ECR driver's ItemsQueue class (the queue of items of a bill) and for the
' VBA Collection it hands out as its Queue.
Imports System.Runtime.InteropServices

<ProgId("DF_ECR.ItemsQueue")>
Public Class SimulatedItemsQueue
    Implements ItemsQueue

    Private ReadOnly Items As New SimulatedCollection

    Public Sub put_Item(ByRef newItem As item) Implements _ItemsQueue.put_Item
        Items.Add(newItem)
    End Sub

    Public ReadOnly Property Queue As VBA.Collection Implements _ItemsQueue.Queue
        Get
            Return Items
        End Get
    End Property

    Public Function clear_Queue() As Object Implements _ItemsQueue.clear_Queue
        Items.Clear()
        Return Items
    End Function

End Class

Public Class SimulatedCollection
    Inherits Collections.ObjectModel.Collection(Of Object)
    Implements VBA.Collection

    Private Function CountItems() As Integer Implements VBA.Collection.Count
        Return Count
    End Function

    Private Function Enumerate() As IEnumerator Implements IEnumerable.GetEnumerator
        Return GetEnumerator()
    End Function

End Class
