' Decides whether the driver or provider named in a connection string is present on this machine.
' The constructor parses the string once, recording whether it names an ODBC DRIVER= or an OLE DB
' PROVIDER= and which name follows. IsDriverInstalled then works from that parsed state alone.
' ODBC names are looked up among the value names under the machine's ODBC Drivers registry key,
' and OLE DB names among the sources listed by the OLE DB root enumerator.
Imports Microsoft.Win32
Imports System.Data.OleDb
Public Class FenveLinAccessDriverChecker

    Public Enum eDriverInstallState

        eUnknown = -1
        eNotInstalled = 0
        eInstalled = 1

    End Enum

    Private mstrConn As String
    Private mblnOLEDB As Boolean
    Private mblnNoDriver As Boolean
    Private mstrDriver As String

    Public Sub New(ByVal ConnectionString As String)

        mstrConn = ConnectionString
        ParseConnectionForDriver()

    End Sub

    Public ReadOnly Property ConnectionString() As String
        Get
            ConnectionString = mstrConn
        End Get
    End Property

    Public ReadOnly Property DriverRegistrySearchString() As String
        Get
            DriverRegistrySearchString = mstrDriver
        End Get
    End Property

    ''' <summary>
    ''' DRIVER= is tested first, so a string holding both keys is treated as ODBC. The name runs
    ''' from just after the key to the next ';', with braces stripped: "Driver={My
    ''' Driver};Dbq=a.mdb" yields "My Driver", and "Provider=P.1;Data Source=x" yields "P.1". The
    ''' position is found in an upper-cased copy but cut from the original, so the name keeps its
    ''' case.
    ''' </summary>
    Private Sub ParseConnectionForDriver()

        Dim lngPos As Long
        Dim strConn As String
        Dim strToRemove As String

        strConn = mstrConn

        '= > Decide if OLEDB.
        'NB Cant guarantee that PROVIDER will come before DRIVER or vice versa,
        'so will their case or whether they will have spaces before or after '='...
        'So adjust or split later on to cope...


        If strConn.ToUpper.Contains("DRIVER=") Then
            mblnOLEDB = False
            mblnNoDriver = False
            strToRemove = "DRIVER="
        ElseIf strConn.ToUpper.Contains("PROVIDER=") Then
            mblnOLEDB = True
            mblnNoDriver = False
            strToRemove = "PROVIDER="
        Else
            mblnNoDriver = True
        End If

        If mblnNoDriver Then
            'Cant deal with this...
            mstrDriver = ""
        Else

            '= > Pull back the bit after the '=' up until a token...

            lngPos = strConn.ToUpper.IndexOf(strToRemove)
            lngPos = lngPos + Len(strToRemove)
            mstrDriver = strConn.Substring(lngPos)
            lngPos = mstrDriver.IndexOf(";")
            ' When no ';' follows, the whole remainder is the name.
            If lngPos > 0 Then mstrDriver = mstrDriver.Substring(0, lngPos)

            'Strip off any {} surrounds...

            mstrDriver = mstrDriver.Replace("{", "")
            mstrDriver = mstrDriver.Replace("}", "")

        End If

    End Sub

    ''' <summary>
    ''' With neither key found the answer is eUnknown. The OLE DB lookup's Boolean is turned into
    ''' the enum here, while the ODBC lookup returns the enum itself.
    ''' </summary>
    Public Function IsDriverInstalled() As eDriverInstallState

        If mblnNoDriver Then

            Return eDriverInstallState.eUnknown

        ElseIf mblnOLEDB Then

            If OLEDBProviderExists(mstrDriver) Then
                Return eDriverInstallState.eInstalled
            Else
                Return eDriverInstallState.eNotInstalled
            End If

        Else

            Return DriverInstalled(mstrDriver)

        End If

    End Function

    Private Function DriverInstalled(ByVal strDriver As String) As eDriverInstallState

        Dim reg As RegistryKey
        Dim strVal As String
        Dim strKey() As String
        Dim strCurrKey As String
        Dim i As Integer
        Dim blnFound As Boolean

        If String.IsNullOrEmpty(strDriver) Then
            'Cant deal with this...we cant look at non-odbc stuff
            Return eDriverInstallState.eUnknown
        End If

        DriverInstalled = eDriverInstallState.eNotInstalled
        ' A match needs a value name equal to the driver name and data equal to "Installed", both
        ' compared ignoring case; with no match the result stays eNotInstalled.
        reg = Registry.LocalMachine.OpenSubKey("SOFTWARE\ODBC\ODBCINST.INI\ODBC Drivers")
        strKey = reg.GetValueNames()
        For i = 0 To strKey.Length - 1
            strCurrKey = strKey(i)
            strVal = CType(reg.GetValue(strCurrKey), String)

            'NB Stringmatching insensitive!!
            blnFound = String.Compare(strCurrKey, strDriver, True) = 0

            If blnFound And String.Compare(strVal, "Installed", True) = 0 Then
                DriverInstalled = eDriverInstallState.eInstalled
                Exit For
            End If

        Next i
        reg.Close()

    End Function

    Private Function GetOLEDBProviderList() As String()
        Dim oEnumerator As OleDbEnumerator
        Dim oOleDbDataReader As OleDbDataReader
        Dim sProviderList As String

        oEnumerator = New OleDbEnumerator
        ' Reads the SOURCES_NAME of each source listed by the OLE DB root enumerator and
        ' upper-cases it.
        oOleDbDataReader = OleDbEnumerator.GetEnumerator(Type.GetTypeFromProgID("MSDAENUM"))
        sProviderList = ""
        While oOleDbDataReader.Read
            sProviderList += oOleDbDataReader.GetValue(oOleDbDataReader.GetOrdinal("SOURCES_NAME")).ToString.ToUpper()
            sProviderList += "||"
        End While
        oOleDbDataReader.Close()

        ' Entries are joined with "||" and split on a single '|'. Providers A and B give "A||B||"
        ' and so the array {"A", "", "B", "", ""}; the empty entries match no non-empty name.
        GetOLEDBProviderList = sProviderList.Split("|"c)

    End Function

    Private Function OLEDBProviderExists(ByVal Name As String) As Boolean

        ' Upper-cased to match the upper-cased list, so the check ignores case.
        Name = Name.ToUpper
        OLEDBProviderExists = IsIn(GetOLEDBProviderList, Name)

    End Function

    Private Function IsIn(ByRef DataArray As Object, ByVal Value As Object) As Boolean
        Dim vIndex As Short

        IsIn = False
        If IsNothing(DataArray) Then
            Exit Function
        End If

        ' Late-bound walk from the lower to the upper bound that stops at the first equal element;
        ' a Nothing array gives False.
        For vIndex = LBound(DataArray) To UBound(DataArray)
            If DataArray(vIndex) = (Value) Then
                IsIn = True
                Exit For
            End If
        Next vIndex

    End Function

End Class
