' Provides file-level workbook operations on the Open XML SDK: opening a Workbook, picking an
' extension from a template's type, changing a package's document type and renaming the file to
' match, and copying a template into a new workbook. Each method opens and closes its own
' SpreadsheetDocument, so no package state is kept between calls. Deriving from MarshalByRefObject
' lets GetNewAppDomainInstance create the class in another application domain and return a proxy
' whose calls run there.
Imports System
Imports System.AppDomain
Imports System.Security.Policy
Imports System.Reflection
Imports System.Runtime.Serialization.Formatters
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.IO.IsolatedStorage
Imports System.IO
Imports DocumentFormat.OpenXml.Packaging
Imports System.Security.Permissions

<Serializable()> _
Public Class ExcelOpenXML
    Inherits MarshalByRefObject

#Region "Public Methods"
    Public Function OpenWorkbook(ByVal fileName As String) As Workbook
        Return New Workbook(fileName)
    End Function

    Public Function GetWorkbookExtensionFromTemplate(ByVal templateFileName As String) As String
        Dim objSDTemp As SpreadsheetDocument

        Dim objOpenXMLDocType As DocumentFormat.OpenXml.SpreadsheetDocumentType

        ' The template is opened read-only just to read DocumentType; only MacroEnabledTemplate
        ' maps to xlsm, and every other type, including MacroEnabledWorkbook, gives xlsx.
        objSDTemp = SpreadsheetDocument.Open(templateFileName, False)
        objOpenXMLDocType = objSDTemp.DocumentType
        objSDTemp.Close()
        objSDTemp = Nothing
        If objOpenXMLDocType = DocumentFormat.OpenXml.SpreadsheetDocumentType.MacroEnabledTemplate Then
            Return "xlsm"
        Else
            Return "xlsx"
        End If
    End Function

    ''' <summary>
    ''' Check storage limit 5mb to 100 MB according to info from microsoft
    ''' </summary>
    Public Sub CheckStorageLimit()
        Dim perm As IsolatedStorageFilePermission = New IsolatedStorageFilePermission(PermissionState.None)
        ' 5 MB times 20 gives a quota of 104857600 bytes, the 100 MB figure; Demand throws a
        ' SecurityException if callers lack this permission.
        perm.UserQuota = 5L * 1024 * 1024 * 20
        perm.Demand()
    End Sub

    Public Function ChangeWorkbookType(ByVal workbookFileName As String, ByVal workbookType As DocumentFormat.OpenXml.SpreadsheetDocumentType) As String
        Dim strNewFileName As String = ""
        ' For C:\data\book.xlsx the last dot gives the base C:\data\book; the package type is
        ' changed in place first, and only afterwards is the file renamed with the matching
        ' extension.
        Dim intPos As Integer = InStrRev(workbookFileName, ".")
        strNewFileName = Mid(workbookFileName, 1, intPos - 1)
        Dim objSD As SpreadsheetDocument = SpreadsheetDocument.Open(workbookFileName, True)
        objSD.ChangeDocumentType(workbookType)
        objSD.Close()
        Select Case workbookType
            Case DocumentFormat.OpenXml.SpreadsheetDocumentType.Template
                strNewFileName = strNewFileName & ".xltx"
            Case DocumentFormat.OpenXml.SpreadsheetDocumentType.MacroEnabledTemplate
                strNewFileName = strNewFileName & ".xltm"
            Case DocumentFormat.OpenXml.SpreadsheetDocumentType.Workbook
                strNewFileName = strNewFileName & ".xlsx"
            Case DocumentFormat.OpenXml.SpreadsheetDocumentType.MacroEnabledWorkbook
                strNewFileName = strNewFileName & ".xlsm"
        End Select
        Rename(workbookFileName, strNewFileName)
        Return strNewFileName
    End Function

    Public Function MakeWorkbookFromTemplate(ByVal templateFileName As String, ByVal workbookFileNameMinusExtension As String) As String
        Dim objTemplateSDType As DocumentFormat.OpenXml.SpreadsheetDocumentType
        Dim objNewSDType As DocumentFormat.OpenXml.SpreadsheetDocumentType

        Dim strExtension As String = ""
        Dim objSDTemp As SpreadsheetDocument = SpreadsheetDocument.Open(templateFileName, False)
        objTemplateSDType = objSDTemp.DocumentType
        objSDTemp.Close()
        ' A macro-enabled template becomes a macro-enabled workbook; any other template type
        ' becomes a plain workbook.
        If objTemplateSDType = DocumentFormat.OpenXml.SpreadsheetDocumentType.MacroEnabledTemplate Then
            objNewSDType = DocumentFormat.OpenXml.SpreadsheetDocumentType.MacroEnabledWorkbook
            strExtension = ".xlsm"
        Else
            objNewSDType = DocumentFormat.OpenXml.SpreadsheetDocumentType.Workbook
            strExtension = ".xlsx"
        End If
        Dim strNewFilename As String = workbookFileNameMinusExtension & strExtension
        ' File.Copy throws if the target already exists; attributes are reset to Normal so a
        ' read-only template does not produce a copy that cannot be opened for writing.
        File.Copy(templateFileName, strNewFilename)
        File.SetAttributes(strNewFilename, FileAttributes.Normal)
        Dim objSD As SpreadsheetDocument = SpreadsheetDocument.Open(strNewFilename, True)

        objSD.ChangeDocumentType(objNewSDType)
        objSD.Close()
        Return strNewFilename
    End Function

    Public Function GetNewAppDomainInstance() As MIMEBEX.ExcelOpenXML
        Dim setup As New AppDomainSetup
        setup.ApplicationBase = AppDomain.CurrentDomain.BaseDirectory.ToString
        Dim secZone As System.Security.SecurityZone = System.Security.SecurityZone.MyComputer
        Dim fullName As String = Assembly.GetExecutingAssembly.FullName
        Dim ev1 As Evidence = AppDomain.CurrentDomain.Evidence
        Dim ev2 As New Evidence
        ' The new domain receives the current domain's evidence plus the executing assembly's name
        ' and the MyComputer zone.
        Dim ev3 As New Evidence(ev1)
        ev3.AddAssembly(fullName)
        ev3.AddHost(New Zone(secZone))
        Dim app As AppDomain = AppDomain.CreateDomain("MIMEBEXAppDomain", ev3, setup)
        ' Because the class is a MarshalByRefObject, the object is built in the new domain and the
        ' caller receives a proxy to it.
        Dim oeox As MIMEBEX.ExcelOpenXML = CType(app.CreateInstanceAndUnwrap(fullName, "MIMEBEX.ExcelOpenXML"), MIMEBEX.ExcelOpenXML)
        Return oeox
    End Function

    Public Sub Close()
        ' Forces a collection and waits for finalizers, so objects callers have released are
        ' finalized before Close returns.
        System.GC.Collect()
        System.GC.WaitForPendingFinalizers()
    End Sub

#End Region


End Class
