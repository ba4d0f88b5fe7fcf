' The start: plays the program that calls the dialog.
' Usage: Example.exe CONNECTIONSTRING [有効区分] [MAKERCD]
Module Program

    Sub Main(ByVal args As String())
        Using dlg As New Dia_商品検索OC
            dlg.ConnectionString = args(0)
            dlg.会社CD = 1
            dlg.AppTitle = "Pelnotra.Dialog Example"
            dlg.有効区分 = If(args.Length > 1, CInt(args(1)), 1)
            If (args.Length > 2) Then dlg.MAKERCD = CInt(args(2))

            dlg.ShowDialog()

            Console.WriteLine("確定: " & dlg.確定)
            Console.WriteLine("商品CD: " & dlg.商品CD)
            Console.WriteLine("商品名: " & dlg.商品名)
        End Using
    End Sub

End Module
