''' <summary>
''' Waits about mSec milliseconds in 10 ms slices, handling pending window messages after each
''' slice.
''' </summary>
Module basCommNet4

#Region " 共通手続き(丸ごと移植可能・他にCallしている先はない)"

    ''' <summary>
    ''' Sleep Mac使用時留意、DoEventsを必ずCallすること
    ''' </summary>
    Public Sub pSleepDoEvents(ByVal mSec As Long)
        Dim i As Long

        ' mSec 25 runs i = 0, 10, 20, so three 10 ms sleeps; zero or less skips the wait.
        For i = 0 To mSec - 1 Step 10
            System.Threading.Thread.Sleep(10)
            System.Windows.Forms.Application.DoEvents()
        Next

    End Sub


#End Region

End Module
