' Stand-in for the Windows Forms wrapper of the viewer's ActiveX control (see EModelViewControl.vb).
' A plain control: it holds the control object, takes the event provider for it from the
' ComEventInterface attribute of EModelView._IEModelViewControlEvents_Event as the runtime does,
' and turns the control object's events into the events that Form1 handles.
Public Class AxEModelViewControl
    Inherits System.Windows.Forms.Control
    Implements System.ComponentModel.ISupportInitialize

    Private ReadOnly ocx As New EModelViewControl()

    Public Event OnFinishedLoadingDocument As _IEModelViewControlEvents_OnFinishedLoadingDocumentEventHandler
    Public Event OnFailedLoadingDocument As _IEModelViewControlEvents_OnFailedLoadingDocumentEventHandler
    Public Event OnFinishedPrintingDocument As _IEModelViewControlEvents_OnFinishedPrintingDocumentEventHandler
    Public Event OnFailedPrintingDocument As _IEModelViewControlEvents_OnFailedPrintingDocumentEventHandler

    ''' <summary>
    ''' OcxState is only stored here and never read. In a generated AxHost wrapper, setting it
    ''' applies the saved designer state to the ActiveX control.
    ''' </summary>
    Public Property OcxState As System.Windows.Forms.AxHost.State

    Public Sub New()
        Dim comEvents = CType(Attribute.GetCustomAttribute(GetType(EModelView._IEModelViewControlEvents_Event), GetType(System.Runtime.InteropServices.ComEventInterfaceAttribute)), System.Runtime.InteropServices.ComEventInterfaceAttribute)
        Dim provider = CType(Activator.CreateInstance(comEvents.EventProvider, ocx), EModelView._IEModelViewControlEvents_Event)
        provider.add_OnFinishedLoadingDocument(Sub(fileName) RaiseEvent OnFinishedLoadingDocument(Me, New _IEModelViewControlEvents_OnFinishedLoadingDocumentEvent(fileName)))
        provider.add_OnFailedLoadingDocument(Sub(fileName, errorCode, errorString) RaiseEvent OnFailedLoadingDocument(Me, New _IEModelViewControlEvents_OnFailedLoadingDocumentEvent(fileName, errorCode, errorString)))
        provider.add_OnFinishedPrintingDocument(Sub(printJobName) RaiseEvent OnFinishedPrintingDocument(Me, New _IEModelViewControlEvents_OnFinishedPrintingDocumentEvent(printJobName)))
        provider.add_OnFailedPrintingDocument(Sub(printJobName) RaiseEvent OnFailedPrintingDocument(Me, New _IEModelViewControlEvents_OnFailedPrintingDocumentEvent(printJobName)))
    End Sub

    Public Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit
    End Sub

    Public Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit
    End Sub

    ''' <summary>
    ''' The object is created together with this stub, so calls here never meet a control that is
    ''' not yet created. In that case a generated AxHost wrapper throws
    ''' InvalidActiveXStateException.
    ''' </summary>
    Public Sub OpenDoc(fileName As String, isTemp As Boolean, promptForPassword As Boolean, readOnlyMode As Boolean, password As String)
        ocx.OpenDoc(fileName, isTemp, promptForPassword, readOnlyMode, password)
    End Sub

    Public Sub SetPageSetupOptions(orientation As Integer, paperSize As Integer, paperLength As Integer, paperWidth As Integer, copies As Integer, source As Integer, printer As String, topMargin As Integer, bottomMargin As Integer, leftMargin As Integer, rightMargin As Integer)
        ocx.SetPageSetupOptions(orientation, paperSize, paperLength, paperWidth, copies, source, printer, topMargin, bottomMargin, leftMargin, rightMargin)
    End Sub

    Public Sub Print5(showDialog As Boolean, title As String, shaded As Boolean, draftQuality As Boolean, color As Boolean, scaleType As Integer, scale As Double, centerX As Integer, centerY As Integer, printAll As Boolean, startPage As Integer, endPage As Integer, outputFile As String)
        ocx.Print5(showDialog, title, shaded, draftQuality, color, scaleType, scale, centerX, centerY, printAll, startPage, endPage, outputFile)
    End Sub

    Public Sub CloseActiveDoc(fileName As String)
        ocx.CloseActiveDoc(fileName)
    End Sub
End Class

Public Delegate Sub _IEModelViewControlEvents_OnFinishedLoadingDocumentEventHandler(sender As Object, e As _IEModelViewControlEvents_OnFinishedLoadingDocumentEvent)
Public Delegate Sub _IEModelViewControlEvents_OnFailedLoadingDocumentEventHandler(sender As Object, e As _IEModelViewControlEvents_OnFailedLoadingDocumentEvent)
Public Delegate Sub _IEModelViewControlEvents_OnFinishedPrintingDocumentEventHandler(sender As Object, e As _IEModelViewControlEvents_OnFinishedPrintingDocumentEvent)
Public Delegate Sub _IEModelViewControlEvents_OnFailedPrintingDocumentEventHandler(sender As Object, e As _IEModelViewControlEvents_OnFailedPrintingDocumentEvent)

Public Class _IEModelViewControlEvents_OnFinishedLoadingDocumentEvent
    Public fileName As String

    Public Sub New(fileName As String)
        Me.fileName = fileName
    End Sub
End Class

Public Class _IEModelViewControlEvents_OnFailedLoadingDocumentEvent
    Public fileName As String
    Public errorCode As Integer
    Public errorString As String

    Public Sub New(fileName As String, errorCode As Integer, errorString As String)
        Me.fileName = fileName
        Me.errorCode = errorCode
        Me.errorString = errorString
    End Sub
End Class

Public Class _IEModelViewControlEvents_OnFinishedPrintingDocumentEvent
    Public printJobName As String

    Public Sub New(printJobName As String)
        Me.printJobName = printJobName
    End Sub
End Class

Public Class _IEModelViewControlEvents_OnFailedPrintingDocumentEvent
    Public printJobName As String

    Public Sub New(printJobName As String)
        Me.printJobName = printJobName
    End Sub
End Class
