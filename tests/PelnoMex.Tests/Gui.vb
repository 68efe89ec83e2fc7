Imports System.Threading

''' <summary>
''' Runs a form's message loop as its program would, on a single-threaded apartment thread.
''' </summary>
Public Module Gui

    ''' <summary>
    ''' Starts Application.Run on the form and returns True when the loop has ended by itself
    ''' within the time given.
    ''' </summary>
    Public Function Run(ByVal form As Form, ByVal milliseconds As Integer) As Boolean
        Dim uiThread As New Thread(Sub() Application.Run(form))
        uiThread.SetApartmentState(ApartmentState.STA)
        uiThread.IsBackground = True
        uiThread.Start()
        Return uiThread.Join(milliseconds)
    End Function

End Module
