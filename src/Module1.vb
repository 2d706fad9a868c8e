' Entry point that shows a ManilaProfiler dialog modally until closed.
Imports MichyPrima.ManilaDotNetSDK
Module Module1

    Sub Main()
        Dim f1 As New ManilaProfiler()
        f1.ShowDialog()

    End Sub

End Module
