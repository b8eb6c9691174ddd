' Stand-in for the viewer's control object, an ActiveX control of a CAD system that cannot run
' here. It does what Form1 asks of it and no more: a document "loads" when its file exists, and
' printing writes one line to standard output naming what it was asked to print. Its events go to
' the sinks advised on its connection point for _IEModelViewControlEvents, as a control's do.
Public Class EModelViewControl
    Implements System.Runtime.InteropServices.ComTypes.IConnectionPointContainer
    Implements System.Runtime.InteropServices.ComTypes.IConnectionPoint

    Private ReadOnly sinks As New Dictionary(Of Integer, EModelView._IEModelViewControlEvents)
    Private lastCookie As Integer = 0
    Private activeDoc As String = Nothing
    Private pageSetup As String = ""
    Private printerName As String = ""

    Public Sub FindConnectionPoint(ByRef riid As Guid, ByRef ppCP As System.Runtime.InteropServices.ComTypes.IConnectionPoint) Implements System.Runtime.InteropServices.ComTypes.IConnectionPointContainer.FindConnectionPoint
        If riid <> GetType(EModelView._IEModelViewControlEvents).GUID Then
            Throw New System.Runtime.InteropServices.COMException("No connection point for " & riid.ToString(), &H80040200)
        End If
        ppCP = Me
    End Sub

    Public Sub EnumConnectionPoints(ByRef ppEnum As System.Runtime.InteropServices.ComTypes.IEnumConnectionPoints) Implements System.Runtime.InteropServices.ComTypes.IConnectionPointContainer.EnumConnectionPoints
        Throw New NotImplementedException()
    End Sub

    Public Sub GetConnectionInterface(ByRef pIID As Guid) Implements System.Runtime.InteropServices.ComTypes.IConnectionPoint.GetConnectionInterface
        pIID = GetType(EModelView._IEModelViewControlEvents).GUID
    End Sub

    Public Sub GetConnectionPointContainer(ByRef ppCPC As System.Runtime.InteropServices.ComTypes.IConnectionPointContainer) Implements System.Runtime.InteropServices.ComTypes.IConnectionPoint.GetConnectionPointContainer
        ppCPC = Me
    End Sub

    Public Sub Advise(pUnkSink As Object, ByRef pdwCookie As Integer) Implements System.Runtime.InteropServices.ComTypes.IConnectionPoint.Advise
        lastCookie += 1
        ' A sink that lacks the event interface makes CType throw InvalidCastException here, where
        ' a COM connection point returns CONNECT_E_CANNOTCONNECT.
        sinks.Add(lastCookie, CType(pUnkSink, EModelView._IEModelViewControlEvents))
        pdwCookie = lastCookie
    End Sub

    ''' <summary>
    ''' An unknown cookie is silently ignored here, because Dictionary.Remove just returns False.
    ''' The COM contract has Unadvise fail with CONNECT_E_NOCONNECTION instead.
    ''' </summary>
    Public Sub Unadvise(dwCookie As Integer) Implements System.Runtime.InteropServices.ComTypes.IConnectionPoint.Unadvise
        sinks.Remove(dwCookie)
    End Sub

    Public Sub EnumConnections(ByRef ppEnum As System.Runtime.InteropServices.ComTypes.IEnumConnections) Implements System.Runtime.InteropServices.ComTypes.IConnectionPoint.EnumConnections
        Throw New NotImplementedException()
    End Sub

    Public Sub OpenDoc(fileName As String, isTemp As Boolean, promptForPassword As Boolean, readOnlyMode As Boolean, password As String)
        If System.IO.File.Exists(fileName) Then
            activeDoc = fileName
            For Each sink In sinks.Values.ToList()
                sink.OnFinishedLoadingDocument(fileName)
            Next
        Else
            For Each sink In sinks.Values.ToList()
                sink.OnFailedLoadingDocument(fileName, 2, "The file does not exist.")
            Next
        End If
    End Sub

    Public Sub SetPageSetupOptions(orientation As Integer, paperSize As Integer, paperLength As Integer, paperWidth As Integer, copies As Integer, source As Integer, printer As String, topMargin As Integer, bottomMargin As Integer, leftMargin As Integer, rightMargin As Integer)
        printerName = printer
        pageSetup = String.Format("orientation={0} paperSize={1} paperLength={2} paperWidth={3} copies={4} source={5} margins={6},{7},{8},{9}",
                                  orientation, paperSize, paperLength, paperWidth, copies, source, topMargin, bottomMargin, leftMargin, rightMargin)
    End Sub

    Public Sub Print5(showDialog As Boolean, title As String, shaded As Boolean, draftQuality As Boolean, color As Boolean, scaleType As Integer, scale As Double, centerX As Integer, centerY As Integer, printAll As Boolean, startPage As Integer, endPage As Integer, outputFile As String)
        If printerName = "" Then
            For Each sink In sinks.Values.ToList()
                sink.OnFailedPrintingDocument(title)
            Next
            Return
        End If
        Console.WriteLine("Print5: document=""{15}"" title=""{0}"" printer=""{1}"" {2} dialog={3} shaded={4} draft={5} color={6} scaleType={7} scale={8} center={9},{10} printAll={11} pages={12}-{13} output=""{14}""",
                          title, printerName, pageSetup, showDialog, shaded, draftQuality, color, scaleType, scale, centerX, centerY, printAll, startPage, endPage, outputFile, activeDoc)
        For Each sink In sinks.Values.ToList()
            sink.OnFinishedPrintingDocument(title)
        Next
    End Sub

    Public Sub CloseActiveDoc(fileName As String)
        activeDoc = Nothing
    End Sub
End Class
