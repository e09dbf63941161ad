' Prints a two-item receipt through DF_ECR_Net on the DF_ECR stand-in and shows its events.
Imports DALVOTEC.Business

Module EcrExample
    Sub Main()
        Dim ECR As New DF_ECR_Net
        ' The handlers are attached before Print_Bill, so every event it raises is written to the
        ' console; each lambda ignores its first two arguments and prints only the last.
        AddHandler ECR.CurrentBill, Sub(s, t, ID) Console.WriteLine("CurrentBill: " & ID)
        AddHandler ECR.Printing, Sub(s, t, Line) Console.WriteLine("Printing:    " & Line)
        AddHandler ECR.GrandTotal, Sub(s, t, Money) Console.WriteLine("GrandTotal:  " & Money)
        AddHandler ECR.Change, Sub(s, t, Money) Console.WriteLine("Change:      " & Money)
        AddHandler ECR.Errors, Sub(s, t, Text) Console.WriteLine("Errors:      " & Text)

        Dim Bill As New DF_ECR_Net.Bill
        Bill.Items.Add(New DF_ECR_Net.Item With {.ItemCode = "A1", .Description = New DF_ECR_Net.Descriptions With {.Description_1 = "Penne"}, .Quantity = 2, .SubTotal = 1.5D, .TAX = 4})
        Bill.Items.Add(New DF_ECR_Net.Item With {.ItemCode = "B2", .Description = New DF_ECR_Net.Descriptions With {.Description_1 = "Vino"}, .Quantity = 1, .SubTotal = 8D, .Discount = 10, .TAX = 22})
        Bill.BillPayment = New DF_ECR_Net.BillPayment With {.Payed = 20D, .PaymentType = "CONTANTI"}
        ' The Print_Bill call is evaluated before WriteLine runs, so any event lines raised during
        ' printing appear before this result line.
        Console.WriteLine("Print_Bill:  " & ECR.Print_Bill(Bill))
    End Sub
End Module
