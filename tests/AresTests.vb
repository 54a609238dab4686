' Runs ARES.exe as its users do: in a folder of its own beside the VER_DIC.IN that a test writes, with
' the two service URLs of its ARES.exe.config pointed at the stand-in of stubs/ on 127.0.0.1, under
' mono with a time limit; then reads VER_DIC.OUT. The test command sets MONO_IOMAP and DISPLAY.
Public Class StandIn
    Implements IDisposable

    ''' <summary>
    ''' This must match the port given to Services.exe. NoServiceWritesNoOutput uses g_Port + 1 so
    ''' that nothing listens there.
    ''' </summary>
    Public Const g_Port As Integer = 8731
    ''' <summary>
    ''' The field initializer starts Services.exe when xUnit constructs the fixture. Stdout is
    ''' redirected so that the constructor can wait on it.
    ''' </summary>
    Private ReadOnly g_Services As Process = Process.Start(New ProcessStartInfo("mono", """" & IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Services.exe") & """ " & g_Port) With {.UseShellExecute = False, .RedirectStandardOutput = True})

    Public Sub New()
        ' This blocks until Services prints its "Listening on" line, which it writes only after
        ' the listener has started, so the tests cannot connect too early.
        g_Services.StandardOutput.ReadLine()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Services loops forever, so it has to be killed.
        g_Services.Kill()
    End Sub
End Class

''' <summary>
''' xUnit builds one StandIn for all tests in this class and disposes it after the last one.
''' </summary>
Public Class AresTests
    Implements IClassFixture(Of StandIn)

    ' A line of VER_DIC.IN: the VAT number in columns 1-14, the account in 15-44, then the bank code.
    Private Shared Function Line(ByVal p_Dic As String, ByVal p_Account As String, ByVal p_Bank As String) As String
        ' Line("CZ12345678", "2000145399", "0800") gives 10 characters plus 4 spaces, the account
        ' padded to 30, then 0800, for 48 characters in all. Longer values are not cut.
        Return p_Dic.PadRight(14) & p_Account.PadRight(30) & p_Bank
    End Function

    ' VER_DIC.OUT's lines, or Nothing where ARES wrote none within the time limit.
    Private Shared Function Run(ByVal p_Port As Integer, ByVal ParamArray p_Lines() As String) As String()
        Dim l_Bin As String = AppDomain.CurrentDomain.BaseDirectory
        ' Each run gets a fresh random folder so that VER_DIC files from different tests never
        ' collide.
        Dim l_Dir As String = IO.Path.Combine(IO.Path.GetTempPath(), IO.Path.GetRandomFileName())
        IO.Directory.CreateDirectory(l_Dir)
        IO.File.Copy(IO.Path.Combine(l_Bin, "ARES.exe"), l_Dir & "/ARES.exe")
        ' Every URL value is replaced up to its closing tag, so both services share one port.
        ' Services tells them apart by the request element, not by the path.
        IO.File.WriteAllText(l_Dir & "/ARES.exe.config", Text.RegularExpressions.Regex.Replace(IO.File.ReadAllText(IO.Path.Combine(l_Bin, "ARES.exe.config")), "<value>http://[^<]*", "<value>http://127.0.0.1:" & p_Port & "/"))
        IO.File.WriteAllLines(l_Dir & "/VER_DIC.IN", p_Lines)
        Using l_Ares As Process = Process.Start(New ProcessStartInfo("mono", "ARES.exe") With {.WorkingDirectory = l_Dir, .UseShellExecute = False})
            ' After 30 seconds ARES is killed. Any output it had already written is still read.
            If Not l_Ares.WaitForExit(30000) Then l_Ares.Kill()
        End Using
        ' A missing VER_DIC.OUT becomes Nothing, not an empty array.
        Return If(IO.File.Exists(l_Dir & "/VER_DIC.OUT"), IO.File.ReadAllLines(l_Dir & "/VER_DIC.OUT"), Nothing)
    End Function

    ' The verdict that ARES appended to each line.
    Private Shared Function Verdicts(ByVal ParamArray p_Lines() As String) As String()
        Dim l_Out As String() = Run(StandIn.g_Port, p_Lines)
        ' Output line i must begin with input line i. For example, "CZ12345678    Ok" minus 14
        ' input characters gives "Ok". A Nothing from Run throws here.
        Return p_Lines.Select(Function(l_In, i) l_Out(i).Substring(l_In.Length)).ToArray()
    End Function

    <Fact>
    Public Sub CzechPayersGetEachVerdict()
        ' The dates are formatted with Date.ToString in the current culture, so ARES must format
        ' them under the same culture.
        Assert.Equal({"Ok", "Ok", "Ok", "Ok", "Ucet neplatny od " & New Date(2016, 5, 31).ToString, "Nezverejneny ucet",
                      "Zadny zverejneny ucet", "Ano od " & New Date(2015, 6, 30).ToString, "Nenalezen"},
                     Verdicts(Line("CZ12345678", "19-0000123457", "0800"), Line("CZ12345678", "2000145399", "0800"),
                              Line("CZ12345678", "SK3112000000198742637541", ""), "CZ12345678    ", Line("CZ12345678", "1234567", "0100"),
                              Line("CZ12345678", "2000145399", "0100"), Line("CZ23456789", "2000145399", "0800"),
                              Line("CZ34567890", "", ""), Line("CZ11111111", "", "")))
    End Sub

    <Fact>
    Public Sub EuNumbersAreCheckedWithVies()
        ' The FR number is absent from Services.xml, so VIES answers valid false.
        Assert.Equal({"Ok", "Nenalezen"}, Verdicts(Line("DE123456789", "DE89370400440532013000", ""), "FR11111111111 "))
    End Sub

    <Fact>
    Public Sub SupplierWithoutNumberIsNoPayer()
        Assert.Equal({"OK neplatce"}, Verdicts(Line("", "2000145399", "0800")))
    End Sub

    <Fact>
    Public Sub CtrlZEndsTheInputAndRepeatsGetTheirVerdict()
        ' Identical lines each get a verdict. The Ctrl+Z line and every line after it come back
        ' unchanged.
        Assert.Equal({"CZ23456789    Zadny zverejneny ucet", "CZ23456789    Zadny zverejneny ucet", ChrW(26), "CZ11111111    ", "FR"},
                     Run(StandIn.g_Port, "CZ23456789    ", "CZ23456789    ", ChrW(26), "CZ11111111    ", "FR"))
    End Sub

    <Fact>
    Public Sub ManyNumbersGoInBatchesOf50()
        ' Indices 0, 49, 50, 99 and 119 sit at the edges of the batches 0–49, 50–99 and 100–119.
        Dim l_Known As New Dictionary(Of Integer, String()) From {
            {0, {"CZ34567890", "Ano od " & New Date(2015, 6, 30).ToString}}, {49, {"CZ23456789", "Zadny zverejneny ucet"}},
            {50, {"CZ34567890", "Ano od " & New Date(2015, 6, 30).ToString}}, {99, {"CZ23456789", "Zadny zverejneny ucet"}},
            {119, {"CZ34567890", "Ano od " & New Date(2015, 6, 30).ToString}}}
        ' The other lines are numbers such as CZ10000001 for i = 1, which the data lacks, so they
        ' expect Nenalezen.
        Dim l_Lines As String() = Enumerable.Range(0, 120).Select(Function(i) If(l_Known.ContainsKey(i), l_Known(i)(0), "CZ" & (10000000 + i)).PadRight(14)).ToArray()
        Assert.Equal(Enumerable.Range(0, 120).Select(Function(i) If(l_Known.ContainsKey(i), l_Known(i)(1), "Nenalezen")), Verdicts(l_Lines))
    End Sub

    <Fact>
    Public Sub NoServiceWritesNoOutput()
        Assert.Null(Run(StandIn.g_Port + 1, "CZ12345678    "))
    End Sub
End Class
