Imports System.Runtime.InteropServices
''' <summary>
''' Outlook Klasse 
''' </summary>
''' <remarks></remarks>
Public Class OL

    ''' <summary>
    ''' Bereitet das Outlook Objekt zur Bedienung vor
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()
        System.Threading.Thread.CurrentThread.TrySetApartmentState(Threading.ApartmentState.STA)
    End Sub

    ''' <summary>
    ''' Hollt den das Outlook Objekt aus dem Windows Prozeßen. Wenn Outllok nicht läuft wird oder nicht zur verfügung sthet, wird es gestartet 
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GetOrCreateOutlookInstance() As Object
        Try
        Dim outlookType As Type = Type.GetTypeFromProgID("Outlook.Application")
        Try
            Return Marshal.GetActiveObject("Outlook.Application")
        Catch ex As Exception

            Return Activator.CreateInstance(outlookType)
        End Try
        Catch ' no COM (e.g. Mono): the class registered for the ProgId
            Return CreateObject("Outlook.Application")
        End Try
    End Function
End Class
