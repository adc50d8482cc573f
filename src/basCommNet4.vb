''' <summary>
''' Provides a wait that keeps handling Windows Forms messages, and a URL decode that returns its
''' input unchanged if decoding throws.
''' </summary>
Module basCommNet4
    Public Sub pSleepDoEvents(ByVal mSec As Long)
        Dim t As Long
        ' Waits in 10 ms steps, rounding up: 25 gives three sleeps, and zero or less gives none.
        For t = 0 To mSec - 1 Step 10
            System.Threading.Thread.Sleep(10)
            System.Windows.Forms.Application.DoEvents()
        Next
    End Sub

    Public Function pURLDecode(ByVal strIn As String) As String
        pURLDecode = strIn

        '変換を実行する
        Try
            pURLDecode = System.Net.WebUtility.UrlDecode(strIn)
        Catch ex As Exception

        End Try
    End Function

End Module
