''' <summary>Small GAF and TAP files written for the import tests.</summary>
Friend Module GafFiles

    ''' <summary>
    ''' Version 1 with faults: a duplicated purchase line, a bad date, an invalid tax code, a bad
    ''' amount, a wrong column count, an empty line, a second company line and an unknown record.
    ''' </summary>
    Friend ReadOnly Version1 As String() = {
        "C|Acme Sdn Bhd|123456-A|000111222333|01/01/2017|31/03/2017|15/04/2017|AcmeBooks 9.9|GAFv1.0.0|",
        "P|Supplier One|111-A|05/01/2017|PI-001|K1-1|1|Paper|1000.00|60.00|TX||0|0|",
        "P|Supplier One|111-A|05/01/2017|PI-001|K1-1|1|Paper|1000.00|60.00|TX||0|0|",
        "P|Supplier Two|222-B|31/02/2017|PI-002||1|Ink|200.00|12.00|XX||0|0|",
        "P|Supplier Two|222-B|06/01/2017|PI-003||1|Pens|abc|0|TX||0|0|",
        "P|too|few|",
        "",
        "S|Customer A|333-C|10/01/2017|SI-001|1|Widget|5000.00|300.00|SR|MYS||0|0|",
        "S|Customer B|444-D|11/01/2017|SI-002|1|Export widget|2000.00|0.00|ZRE|SGP|SGD|650.00|0|",
        "S|Customer C|555-E|12/01/2017|SI-003|1|Gadget|100.00|6.00|QQ|MYS||0|0|",
        "C|Acme Sdn Bhd|123456-A|000111222333|01/01/2017|31/03/2017|15/04/2017|AcmeBooks 9.9|GAFv1.0.0|",
        "X|unknown|",
        "L|05/01/2017|4000|Purchases|Paper|Supplier One|T1|PI-001|PI|1000.00|0.00|1000.00|",
        "L|10/01/2017|5000|Sales|Widget|Customer A|T2|SI-001|SI|0.00|5000.00|-4000.00|",
        "F|5|2400.00|144.00|3|7100.00|306.00|2|1000.00|5000.00|-4000.00|"}

    ''' <summary>Version 2, without faults: every invoice in the ledger, no duplicate.</summary>
    Friend ReadOnly Version2 As String() = {
        "C|C2_CompanyName|C3_CompanyBRN|C4_CompanyGSTNo|C5_PeriodStart|C6_PeriodEnd|C7_GAFCreationDate|C8_SoftwareVersion|C9_GAFVersion|",
        "C|Beta Trading|987654-X|000999888777|01/04/2017|30/06/2017|15/07/2017|BetaLedger 2.1|GAFv2.0.0|",
        "P|P2_SupplierName|P3_SupplierBRN|P4_SupplierGSTNo|P5_InvoiceDate|P6_PostingDate|P7_InvoiceNo|P8_ImportK1No|P9_LineNo|P10_ProductDescription|P11_PValueMYR|P12_PGSTValueMYR|P13_TaxCode|P14_FCYCode|P15_PValueFCY|P16_PGSTValueFCY|",
        "P|Supplier One|111-A|000111|05/04/2017|06/04/2017|PB-001||1|Paper|500.00|30.00|TX||0|0|",
        "S|S2_CustomerName|S3_CustomerBRN|S4_CustomerGSTNo|S5_InvoiceDate|S6_InvoiceNo|S7_ExportK2No|S8_LineNo|S9_ProductDescription|S10_SValueMYR|S11_SGSTValueMYR|S12_TaxCode|S13_Country|S14_FCYCode|S15_SValueFCY|S16_SGSTValueFCY|",
        "S|Customer A|333-C|000333|10/04/2017|SB-001||1|Widget|3000.00|180.00|SR|MYS||0|0|",
        "L|L2_TransactionDate|L3_AccountID|L4_AccountType|L5_AccountName|L6_TransactionDescription|L7_EntityName|L8_TransactionID|L9_SourceDocID|L10_SourceType|L11_Debit|L12_Credit|L13_RunningBalance|",
        "L|05/04/2017|4000|Profit and Loss|Purchases|Paper|Supplier One|T1|PB-001|PI|500.00|0.00|500.00|",
        "L|10/04/2017|5000|Profit and Loss|Sales|Widget|Customer A|T2|SB-001|SI|0.00|3000.00|-2500.00|",
        "F|F2_CountPRecord|F3_SumPValueMYR|F4_SumPGSTValueMYR|F5_CountSRecord|F6_SumSValueMYR|F7_SumSGSTValueMYR|F8_CountLRecord|F9_SumLDebit|F10_SumLCredit|F11_SumLCloseBalance|",
        "F|1|500.00|30.00|1|3000.00|180.00|2|500.00|3000.00|-2500.00|"}

    ''' <summary>The return: 5a 5000, 5b 300, 6a 2400, 6b 144, export 2000.</summary>
    Friend ReadOnly Tap As String() = {"5000|300|2400|144|0|0|2000|0|0|0|0|0|0|0|46101|5000|0|0|0|0|0|0|0|0|0"}

    ''' <summary>Writes the lines to a new file and gives its path.</summary>
    Friend Function Write(aName As String, aLines As String()) As String
        Dim cPath As String = IO.Path.Combine(IO.Path.GetTempPath, "zaldarix-tests", aName)
        IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(cPath))
        IO.File.WriteAllLines(cPath, aLines)
        Return cPath
    End Function

End Module
