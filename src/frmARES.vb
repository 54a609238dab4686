''' ----------------------------------------------------------------------------
''' Project	: ARES
''' Class	: frmARES
''' ----------------------------------------------------------------------------
''' <remarks>Tento program je soucasti project ARES a jeho ucelem je zjisteni spolehlivosti dodavatele na financnim
''' uradu pro prokazani danove uznatelnosti v souladu se zakonem
''' </remarks>
''' ----------------------------------------------------------------------------

Public Class frmARES
    ''' <summary>
    ''' Batch size for the reliability service: with this many DICs or more, Load splits the lookup
    ''' into calls of at most 50 numbers each.
    ''' </summary>
    Private Const g_MaxDic As Integer = 50
    ''' <summary>
    ''' Collected CZ numbers with the "CZ" prefix removed, in file order, index-aligned with
    ''' g_AresInfo.
    ''' </summary>
    Public g_AresDic() As String
    ''' <summary>
    ''' Service results, one per entry of g_AresDic at the same index; Check_Dic searches it by the
    ''' dic field.
    ''' </summary>
    Public g_AresInfo() As ARES.InformaceOPlatciType
    ''' <summary>
    ''' Every line of VER_DIC.IN; Load appends each line's verdict to it before writing the whole
    ''' array to VER_DIC.OUT.
    ''' </summary>
    Public g_Requests() As String

    ''' <summary>
    ''' Registered in Load for unhandled UI-thread exceptions: shows the full exception text and
    ''' then closes the form.
    ''' </summary>
    Private Sub GlobalErrorHandling(ByVal Sender As Object, ByVal e As System.Threading.ThreadExceptionEventArgs)
        MessageBox.Show(e.Exception.ToString() & vbCrLf & "Pokuste se později", Text, MessageBoxButtons.OK, MessageBoxIcon.Hand)
        Me.Close()
    End Sub

    ''' <summary>
    ''' Runs the whole job on startup: reads requests, queries the reliability service for the CZ
    ''' numbers, appends a verdict to each request line, writes the output and closes.
    ''' </summary>
    Private Sub frmARES_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim l_Check As Integer = -1
        AddHandler Application.ThreadException, AddressOf Me.GlobalErrorHandling
        g_Requests = IO.File.ReadAllLines(Application.StartupPath & "\VER_DIC.IN")
        Dim l_DicPlat As String = "--"
        For i As Integer = 0 To g_Requests.Length - 1
            ' A line holding only the Ctrl+Z character ends the input; lines after it are neither
            ' collected nor checked, though they are still written out at the end.
            If g_Requests(i) = ChrW(26) Then
                Exit For
            ElseIf g_Requests(i).StartsWith(l_DicPlat) Then  ''aby se vicekrat prevzalo jedno DIC
            ElseIf g_Requests(i).ToUpper.StartsWith("CZ") Then
                ' The DIC occupies the first 14 columns, and padding keeps Substring valid for
                ' short lines. A line starting with the previously collected DIC is skipped by the
                ' empty ElseIf above, so repeats are dropped only when adjacent; the starting "--"
                ' matches no CZ line.
                l_DicPlat = g_Requests(i).PadRight(14).Substring(0, 14)
                l_Check += 1
                ReDim Preserve g_AresDic(l_Check)
                g_AresDic(l_Check) = l_DicPlat.Substring(2).Trim()
            End If
        Next
        ' Sized to the number of collected DICs so each batch's results can be copied to matching
        ' indexes.
        ReDim g_AresInfo(l_Check)

        Dim l_Ares As New ARES.rozhraniCRPDPH

        If g_AresInfo.Length < g_MaxDic Then
            l_Ares.getStatusNespolehlivyPlatce(g_AresDic, g_AresInfo)
        Else
            ' ReDim Preserve resizes both work arrays to l_Poc + 1 on every pass, so after a batch
            ' they shrink back to one element and a final partial batch is sent with exactly its
            ' own count.
            Dim l_CheckDic(0) As String
            Dim l_InfoPlatce(0) As ARES.InformaceOPlatciType
            Dim l_Poc As Integer = -1

            For i As Integer = 0 To g_AresInfo.Length - 1
                l_Poc += 1
                ReDim Preserve l_CheckDic(l_Poc)
                ReDim Preserve l_InfoPlatce(l_Poc)
                l_CheckDic(l_Poc) = g_AresDic(i)
                If l_Poc = g_MaxDic - 1 Then
                    l_Ares.getStatusNespolehlivyPlatce(l_CheckDic, l_InfoPlatce)
                    For j As Integer = 0 To g_MaxDic - 1
                        ' Results are read back from l_InfoPlatce after the call and placed from
                        ' the batch start: with i = 99, j = 0 lands at 99 + 1 - 50 = 50.
                        g_AresInfo(j + i + 1 - g_MaxDic) = l_InfoPlatce(j)
                    Next
                    l_Poc = -1
                End If
            Next
            If l_Poc <> -1 Then
                l_Ares.getStatusNespolehlivyPlatce(l_CheckDic, l_InfoPlatce)
                For j As Integer = 0 To l_Poc
                    ' Places the remainder at the array end: for 120 DICs l_Poc ends at 19, so j =
                    ' 0 goes to 0 + 120 - 1 - 19 = 100.
                    g_AresInfo(j + g_AresInfo.Length - 1 - l_Poc) = l_InfoPlatce(j)
                Next
            End If
        End If
        ' Each verdict is appended directly after the original line text.
        For i As Integer = 0 To g_Requests.Length - 1
            If g_Requests(i) = ChrW(26) Then
                Exit For
            End If
            g_Requests(i) += Check_Dic(g_Requests(i))
        Next
        IO.File.WriteAllLines(Application.StartupPath & "\VER_DIC.OUT", g_Requests)
        Me.Close()
    End Sub

    ''' <summary>
    ''' Returns a text verdict for one request line laid out as columns 0-13 DIC, 14-43 account
    ''' number and 44 onwards bank code. Non-CZ DICs go to the VIES check, while CZ DICs are looked
    ''' up in g_AresInfo.
    ''' </summary>
    Private Function Check_Dic(ByVal p_In As String) As String
        Dim l_Dic As String = p_In.PadRight(14).Substring(0, 14).Trim
        Dim l_CisloUctu As String
        Dim l_Banka As String
        If p_In.Length > 14 Then
            l_CisloUctu = p_In.Substring(14, 30).Trim()
            l_Banka = p_In.Substring(44).Trim
        Else
            ' Placeholders when the line has no account part; such a line is reported Ok at the
            ' end even if no published account matched.
            l_CisloUctu = Space(16)
            l_Banka = Space(4)
        End If
        If Not p_In.ToUpper.StartsWith("CZ") Then
            ' A blank DIC means a non-payer and needs no lookup.
            If l_Dic.Trim = "" Then
                Return "OK neplatce"
            Else
                Dim l_Address As String = ""
                Dim l_Code As String = ""
                Dim l_Date As Date
                ' A failed call also returns False but leaves the date unset, so it is reported
                ' as a connection error.
                If Not VatVerify(l_Dic.ToUpper, l_Date, l_Code, l_Address) Then
                    Return If(l_Date = Nothing, "Chyba spojeni", "Nenalezen")
                Else
                    Return "Ok"
                End If
            End If
        End If
        ' The first entry whose dic matches decides the result, since every branch inside returns.
        For Each l_Platce As ARES.InformaceOPlatciType In g_AresInfo
            If l_Platce.dic = l_Dic.Substring(2) Then
                If l_Platce.nespolehlivyPlatce = ARES.NespolehlivyPlatceType.NENALEZEN Then
                    Return "Nenalezen"
                ElseIf l_Platce.nespolehlivyPlatce = ARES.NespolehlivyPlatceType.ANO Then
                    Return "Ano od " & l_Platce.datumZverejneniNespolehlivosti.ToString
                Else
                    If l_Platce.zverejneneUcty Is Nothing Then
                        Return "Zadny zverejneny ucet"
                    End If
                    For Each l_ZvUcet As ARES.ZverejnenyUcetType In l_Platce.zverejneneUcty
                        If TypeOf l_ZvUcet.Item Is ARES.StandardniUcetType Then
                            Dim l_Ucet As ARES.StandardniUcetType = l_ZvUcet.Item
                            Dim l_ZvCislo As String
                            ' Builds the published number in the input's form: prefix "19" and
                            ' number "123457" give "19-0000123457"; without a prefix the bare
                            ' number is used.
                            If l_Ucet.predcisli Is Nothing Then
                                l_ZvCislo = l_Ucet.cislo
                            Else
                                l_ZvCislo = l_Ucet.predcisli & "-" & l_Ucet.cislo.PadLeft(10, "0"c)
                            End If
                            ' A standard account must match both number and bank code; a
                            ' nonstandard one below is compared by number only.
                            If l_ZvCislo = l_CisloUctu And l_Ucet.kodBanky = l_Banka Then
                                ' A specified end date means the account was withdrawn from
                                ' publication.
                                If l_ZvUcet.datumZverejneniUkonceniSpecified Then
                                    Return "Ucet neplatny od " & l_ZvUcet.datumZverejneniUkonceni.ToString
                                Else
                                    Return "Ok"
                                End If
                            End If
                        Else
                            Dim l_Ucet As ARES.NestandardniUcetType = l_ZvUcet.Item
                            If l_Ucet.cislo = l_CisloUctu Then
                                If l_ZvUcet.datumZverejneniUkonceniSpecified Then
                                    Return "Ucet neplatny od " & l_ZvUcet.datumZverejneniUkonceni.ToString
                                Else
                                    Return "Ok"
                                End If
                            End If
                        End If
                    Next
                    ' Reached when no published account matched the input.
                    If p_In.Length <= 14 Then
                        Return "Ok"
                    Else
                        Return "Nezverejneny ucet"
                    End If
                End If
            End If
        Next
        ' The DIC was not among the returned results, which is reported as a failed connection.
        Return "Chyba spojeni"
    End Function

    ''' <summary>
    ''' Queries the VIES service for a non-CZ number, where the first two characters are the country
    ''' code and the rest the number. Returns the validity flag; the address and code come back
    ''' through the ByRef parameters and the date as the call's result.
    ''' </summary>
    Private Function VatVerify(ByVal p_DIC As String, ByRef p_Date As Date, ByRef p_Code As String, ByRef p_Address As String) As Boolean
        Dim l_Vat As New VATCheck.checkVatService

        Dim l_Country As String = p_DIC.Trim.Substring(0, 2)
        Dim l_NameMatch As VATCheck.matchCode
        Dim l_CompanyTypeMatch As VATCheck.matchCode
        Dim l_StreetMatch As VATCheck.matchCode
        Dim l_PostCodeMatch As VATCheck.matchCode
        Dim l_CityMatch As VATCheck.matchCode
        Dim l_VatNumber As String = p_DIC.Trim.Substring(2)
        Dim l_Valid As Boolean = False
        Dim l_TraderName As String = ""
        Dim l_CompanyType As String = ""
        Dim l_Street As String = ""
        Dim l_PostCode As String = ""
        Dim l_City As String = ""
        Dim l_NameMatchSpecified As Boolean = False
        Dim l_CompanyTypeMatchSpecified As Boolean = False
        Dim l_StreetMatchSpecified As Boolean = False
        Dim l_PostCodeMatchSpecified As Boolean = False
        Dim l_CityMatchSpecified As Boolean = False
        Try
            p_Date = l_Vat.checkVatApprox(l_Country, l_VatNumber, l_TraderName, l_CompanyType, l_Street, _
                                          l_PostCode, l_City, l_Country, l_VatNumber, l_Valid, p_Address, _
                                          l_NameMatch, l_NameMatchSpecified, l_CompanyTypeMatch, l_CompanyTypeMatchSpecified, _
                                          l_StreetMatch, l_StreetMatchSpecified, l_PostCodeMatch, l_PostCodeMatchSpecified, _
                                          l_CityMatch, l_CityMatchSpecified, p_Code)
        Catch ex As Exception
            ' On any service exception the code is cleared and the number is reported invalid,
            ' leaving p_Date untouched.
            p_Code = ""
            l_Valid = False
        End Try
        Return l_Valid
    End Function
End Class
