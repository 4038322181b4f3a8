Option Strict On
Option Explicit On

Imports System.IO
Imports System.Threading
Imports System.Reflection
Imports System.Diagnostics

Module modMain

#Region "Constants"

    ''' <summary>
    ''' Timeout in milliseconds for the child processes: 20000 means each run gets up to 20 seconds
    ''' before this program moves on.
    ''' </summary>
    Private Const TIMEOUT As Integer = 20000
    Private Const CASPOL_PATH As String = "\Microsoft.NET\Framework\v2.0.50727\CasPol.exe"
    ''' <summary>
    ''' The new code groups go under the machine policy group labelled 1, matched by publisher
    ''' certificate and given the FullTrust permission set.
    ''' </summary>
    Private Const CASPOL_ARGS_PREFIX As String = "-machine -addgroup 1 -pub "
    Private Const CASPOL_ARGS_SUFFIX As String = "FullTrust -n "
    ''' <summary>
    ''' Each hex constant ends with a space because CASPOL_ARGS_SUFFIX is appended directly after
    ''' it.
    ''' </summary>
    Private Const CASPOL_ARGS_HEX1 As String = "-hex 308203BE30820327A0030201020210476BD894FCBBA5F737CE303EEA4A7586300D06092A864886F70D01010505003055310B3009060355040613025A4131253023060355040A131C54686177746520436F6E73756C74696E67202850747929204C74642E311F301D0603550403131654686177746520436F6465205369676E696E67204341301E170D3037303830383030303030305A170D3039303830373233353935395A308186310B3009060355040613025A41311630140603550408130D4B77617A756C75204E6174616C310F300D0603550407130644757262616E311B3019060355040A1312416C6368656D6578202850747929204C746431143012060355040B130B446576656C6F706D656E74311B301906035504031312416C6368656D6578202850747929204C746430820122300D06092A864886F70D01010105000382010F003082010A0282010100B0D5C0E8A8BE420B20421F1F051FF09A863A9BA1093ED4275E85DBFEAAA763D42C2BAF9E32DC9717D646BBFD18159B5F1A09803CF9474627C6E43467817F8D084A66BB4D83A2DC43A67731B2E58BB860D4A62F0FCB54794FE9089D08C7D384ED4861589A7AB5E36E42D913345948944503B2FF63602990C99E023BEB18789F91BB1F83FEE9132B30F97E286280774BA5FE99D5422A5DA159292B57EF61889664265C701AB908F1F234483BBBAD36F7493A41C1E9728085A90223FA01C95B98CAF6DA1D23EA06C2C438664F474164BA8A0C051FBCF8FC6200934F772017EC59C8042707BC569478DDC643EF25CBDE5A280E5AD4FBD08CE37A3360B2DFFB059F2F0203010001A381D83081D5300C0603551D130101FF04023000303E0603551D1F043730353033A031A02F862D687474703A2F2F63726C2E7468617774652E636F6D2F546861777465436F64655369676E696E6743412E63726C301F0603551D250418301606082B06010505070303060A2B060104018237020116301D0603551D0404163014300E300C060A2B06010401823702011603020780303206082B0601050507010104263024302206082B060105050730018616687474703A2F2F6F6373702E7468617774652E636F6D301106096086480186F8420101040403020410300D06092A864886F70D010105050003818100967BDEBE8AD7CF72323CC7DFC35426D63F00B5EEB43BA4EF60B7A9BCDBB61BF0260DFE4FE6E6D3B49B4592589714C4DCDE49BF9F9DAD8A504DFF7169C774D8C4E00983CADE31160EC12EB9E69278BA37D9026AD5A66DEB4A1BB5CA6204B8B7EA132DC045682214EE4A955F7C563EAF8F4FD363A1C843DE72C751676F854B7F57 "
    Private Const CASPOL_ARGS_HEX2 As String = "-hex 308203BE30820327A00302010202106A63C34193DB176B023699E150B02A36300D06092A864886F70D01010505003055310B3009060355040613025A4131253023060355040A131C54686177746520436F6E73756C74696E67202850747929204C74642E311F301D0603550403131654686177746520436F6465205369676E696E67204341301E170D3039303831313030303030305A170D3131303830373233353935395A308186310B3009060355040613025A41311630140603550408130D4B77617A756C75204E6174616C310F300D0603550407130644757262616E311B3019060355040A1312416C6368656D6578202850747929204C746431143012060355040B130B444556454C4F504D454E54311B301906035504031312416C6368656D6578202850747929204C746430820122300D06092A864886F70D01010105000382010F003082010A0282010100B8DE1C6C8D0C2C97E20DF76A9E62EACD7770227FCEB370F0F9736A3BE2AE69D09E0386991A45401E566F2440ED69279E0FC4C834C769D9594C069C6976DCB89AF9CA149D6F3F8325EEB41E870DAA97E038E293F17C7016D1E96737718B3072434737E3F87C38D281E4686B377F8661F215E276D33EAA24650E94A061D8D40153AABB18BF6BB26319421D455187B4546B19D3360EC0441C1D87C1C28FD2046D11059751338F8C4DCC300B0C5511054CD919E20064395C90C424E9D493035C1AADD099441B8F688EB7493728A2DFF80D6F52E37F291792AFE8B22881872C26707BCF74C503A839F36D32CC39909FF682D1C48B8E045D371D6E074BD401A66F175D0203010001A381D83081D5300C0603551D130101FF04023000303E0603551D1F043730353033A031A02F862D687474703A2F2F63726C2E7468617774652E636F6D2F546861777465436F64655369676E696E6743412E63726C301F0603551D250418301606082B06010505070303060A2B060104018237020116301D0603551D0404163014300E300C060A2B06010401823702011603020780303206082B0601050507010104263024302206082B060105050730018616687474703A2F2F6F6373702E7468617774652E636F6D301106096086480186F8420101040403020410300D06092A864886F70D0101050500038181006909010566A702797B273D33F45D249F380E7E4DA560E90E84824F81134DCA1A9150DEE24C6F706F108D4B1BA3DEF03405BFB0296514CD131257696C9E81D1D7F02279819A1DBC6D0D0CC43816AFF3B3C6F8A2A8786250F0988AB44C0C7FFE839E16372DBF0A42EA285EAB6DA950E4F7AEEC55FE67271AE1EFC8250E7A4A085D "

    Private Const CASPOL_DEFAULT_NAME As String = "Evdavia"
    Private Const EXIT_MESSAGE As String = "Press Any Key"

#End Region

    Private gBlnRunSilent As Boolean
    Private gStrCaspolPublisherName As String
    Private gStrCaspolPath As String
    Private gBlnInstallCertificate As Boolean

#Region "Properties"

    Property RunSilent() As Boolean
        Get
            Return gBlnRunSilent
        End Get
        Set(e As Boolean)
            gBlnRunSilent = e
        End Set
    End Property

    Property CaspolPublisherName() As String
        Get
            Return gStrCaspolPublisherName
        End Get
        Set(v As String)
            gStrCaspolPublisherName = v
        End Set
    End Property

    Property CaspolPath() As String

        Get
            Return gStrCaspolPath
        End Get
        Set(v As String)
            gStrCaspolPath = v
        End Set
    End Property

    Property InstallCertificate() As Boolean

        Get
            Return gBlnInstallCertificate
        End Get
        Set(v As Boolean)
            gBlnInstallCertificate = v
        End Set
    End Property

#End Region

    Sub Main(ByVal args() As String)

        Try
            ' Defaults are set before ProcessArgs so that any passed switch overrides them.
            RunSilent = True
            CaspolPublisherName = CASPOL_DEFAULT_NAME

            InstallCertificate = False

            'Set Caspol path dynamically (to account for differently named OS drives, etc.)
            Dim drive = Environment.SystemDirectory
            ' Cuts the last path segment, so "C:\Windows\System32" becomes "C:\Windows".
            ' CASPOL_PATH starts with a backslash to rejoin it.
            ' Where there is no system folder (Mono on Linux gives ""), the path starts at the root.
            drive = drive.Substring(0, Math.Max(drive.LastIndexOf("\"c), 0))
            CaspolPath = drive & CASPOL_PATH

            'Deal with any passed arguments
            If args.Length > 0 Then ProcessArgs(args)

            'Install the Evdavia Publisher certificate (if requested)
            If InstallCertificate Then
                InstallEvdaviaCertificate()
            End If

            'Modify CAS policy to add Evdavia as a Trusted Publisher
            SetEvdaviaTrusted()

            If Not RunSilent Then
                Console.WriteLine()
                Console.WriteLine(EXIT_MESSAGE)
                Console.ReadLine()
            End If

        Catch ex As Exception
            ' Any failure is reported in a message box, or on standard error when running silent,
            ' and the program then ends with a non-zero exit code.
            If RunSilent Then
                Console.Error.WriteLine(ex.Message)
            Else
                MsgBox(ex.Message, MsgBoxStyle.Exclamation, "ZaldeTia")
            End If
            Environment.ExitCode = 1
        End Try
    End Sub

    ''' <summary>Installs the Evdavia, Thawte CA, and Thawte Root certificates</summary>
    Private Sub InstallEvdaviaCertificate()
        Dim p As Process
        Dim psi As ProcessStartInfo
        Dim line As String

        ' The certificate files and certmgr.exe must sit in this directory. The paths below are
        ' joined without a separator, so they rely on this value ending in one.
        Dim startupPath As String = AppDomain.CurrentDomain.BaseDirectory

        ' The chain is added from the top down: the root goes to Root, the intermediate to CA, and
        ' the publisher certificate to TrustedPublisher, all in the local machine stores.
        Dim commandRoot As String = "-add """ & startupPath & "thawteRoot.cer"" -c -s -r localMachine Root"
        Dim commandIntermediate As String = "-add """ & startupPath & "thawteIntermediate.cer"" -c -s -r localMachine CA"
        Dim commandEvdavia As String = "-add """ & startupPath & "evdavia_digital_cert.cer"" -c -s -r localMachine TrustedPublisher"

        'Thawte Root
        psi = New ProcessStartInfo(startupPath & "certmgr.exe", commandRoot)
        psi.UseShellExecute = False
        psi.RedirectStandardOutput = True

        p = Process.Start(psi)

        ' Wait up to 20 seconds, to allow user prompt
        p.WaitForExit(TIMEOUT)

        If Not RunSilent Then
            line = p.StandardOutput.ReadToEnd()
            Console.WriteLine(line)
        End If

        'Thawte Intermediate
        psi = New ProcessStartInfo(startupPath & "certmgr.exe", commandIntermediate)
        psi.UseShellExecute = False
        psi.RedirectStandardOutput = True

        p = Process.Start(psi)
        p.WaitForExit(TIMEOUT)

        If Not RunSilent Then
            line = p.StandardOutput.ReadToEnd()
            Console.WriteLine(line)
        End If

        'Evdavia Publisher
        psi = New ProcessStartInfo(startupPath & "certmgr.exe", commandEvdavia)
        psi.UseShellExecute = False
        psi.RedirectStandardOutput = True

        p = Process.Start(psi)
        p.WaitForExit(TIMEOUT)

        If Not RunSilent Then
            line = p.StandardOutput.ReadToEnd()
            Console.WriteLine(line)
        End If
    End Sub

    ''' <summary>Reads and processes the incoming Arguments</summary>
    ''' <param name="args">The list of passed arguments</param>
    Private Sub ProcessArgs(ByVal args() As String)
        Dim arg, argID, nameArg As String

        For Each arg In args
            ' Switches are matched case-sensitively on their first two characters, so "-v" does
            ' nothing. Unknown arguments are ignored. If a switch repeats, the last one wins.
            argID = Left(arg, 2)
            Select Case argID
                Case "-V"
                    RunSilent = False
                Case "-N"
                    nameArg = Mid(arg, 3)
                    ' A bare "-N" keeps the current name rather than clearing it.
                    If Not String.IsNullOrEmpty(nameArg) Then CaspolPublisherName = nameArg
                Case "-I"
                    InstallCertificate = True
            End Select
        Next
    End Sub

    ''' <summary>Runs process to add Evdavia as a trusted publisher</summary>
    Private Sub SetEvdaviaTrusted()
        ' If CasPol is not at the expected path, no policy change is made and nothing is reported.
        If File.Exists(CaspolPath) Then
            'Toggle caspol prompting
            ToggleCaspolPrompting(False)

            'Run Evdavia as trusted publisher
            AddTrustedPublisher(CASPOL_ARGS_HEX1, "")
            ' The "1" suffix gives the second code group a name distinct from the first. With the
            ' default name, the groups are "Evdavia" and "Evdavia1".
            AddTrustedPublisher(CASPOL_ARGS_HEX2, "1")

            'Toggle caspol prompting
            ToggleCaspolPrompting(True)
        End If
    End Sub

    ''' <summary>Runs Process to toggle Caspol prompting on or off</summary>
    ''' <param name="enabled">Whether to enable or disable prompting</param>
    Private Sub ToggleCaspolPrompting(ByVal enabled As Boolean)
        ' IIf returns Object, so CStr is needed under Option Strict.
        Dim arg As String = CStr(IIf(enabled, "-pp on", "-pp off"))

        Dim p As Process
        Dim psi As New ProcessStartInfo(CaspolPath, arg)

        psi.WindowStyle = ProcessWindowStyle.Hidden
        psi.CreateNoWindow = True

        p = Process.Start(psi)
        ' This waits with no timeout, so the prompting change is complete before any group is
        ' added.
        p.WaitForExit()
    End Sub

    ''' <summary>Runs Process to enable Evdavia as a trusted publisher</summary>
    ''' <param name="Hex">Evdavia Certificate Hex ID</param>
    ''' <param name="ID">(Optional) Adds an optional ID to differentiate 
    ''' cases involving the same certificate</param>
    Private Sub AddTrustedPublisher(ByVal Hex As String, Optional ByVal ID As String = "")
        Dim psi As ProcessStartInfo
        Dim arg, line As String
        Dim p As Process

        ' Quotes are stripped from the name so it cannot break out of the quoted -n value. For
        ' example, with ID "1": -machine -addgroup 1 -pub -hex <hex> FullTrust -n "Evdavia1".
        arg = String.Concat(CASPOL_ARGS_PREFIX, Hex, CASPOL_ARGS_SUFFIX, """" & (CaspolPublisherName & ID).Replace("""", "") & """")

        psi = New ProcessStartInfo(CaspolPath, arg)
        psi.UseShellExecute = False
        psi.RedirectStandardOutput = True
        psi.WindowStyle = ProcessWindowStyle.Hidden
        psi.CreateNoWindow = True

        p = Process.Start(psi)

        'Wait up to 20 seconds
        p.WaitForExit(TIMEOUT)

        If Not RunSilent Then
            line = p.StandardOutput.ReadToEnd()
            Console.WriteLine(line)
        End If
    End Sub

End Module
