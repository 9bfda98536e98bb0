Namespace Engine.eBank.INGBankASC

    ''' <summary>
    ''' Names of the ING ASC processing: the fixed-column line layout (account, value date YYMMDD,
    ''' description, Af/Bij, currency, amount), the names the read fields and built lines get in the
    ''' name-value tree (every group is one transaction record), and the MT940 tags of the lines the
    ''' temporary MT940 file is written from.
    ''' </summary>
    Friend NotInheritable Class NVPConstants
        ' Reading
        Friend Const CPattern As String = "^(\S+)\s+(\d{6})\s+(.+?)\s+(AF|BIJ)\s+([A-Z]{3})\s+(\d+,\d{2})\s*$"
        Friend Const CAnythingChar As String = "ing"
        Friend Const CData As String = "data"
        Friend Const CAccountNumber As String = "accountnumber"
        Friend Const CValueDate As String = "valuedate"
        Friend Const CDescription As String = "description"
        Friend Const CIndication As String = "indication"
        Friend Const CISOCurrencyCode As String = "currency"
        Friend Const CAmount As String = "amount"
        Friend Const CStatementNumber As String = "statementnumber"
        ' The description with the account number, the :86: remark.
        Friend Const CRemark As String = "remark"
        Friend Const CDataCreditIndication As String = "BIJ"
        Friend Const CDataDebitIndication As String = "AF"
        Friend Const CGiroIndication As String = "GIRO "

        ' Groupings (each transaction record)
        Friend Const CDataLine As String = CData
        Friend Const CFiller As String = CData
        ' The layout has no account holder or balance records: their lines are built on the
        ' currency field, which holds no account or description, so they get the fixed tags only.
        Friend Const CAccountHolderInfo As String = CISOCurrencyCode
        Friend Const CBalanceIdentification As String = CISOCurrencyCode
        Friend Const CHeader As String = CData
        Friend Const CBody As String = CData
        Friend Const CMT940File As String = CData
        ' The statement line built from date, mark, currency and amount, stored in its record.
        Friend Const CStatementLine As String = CData
        Friend Const CDifference As String = "NTRFNONREF"

        ' MT940 lines
        ' Also the first header line of each statement.
        Friend Const C20Tag As String = "ING"
        Friend Const C20TagValue As String = ":20:ING"
        Friend Const C25Tag As String = ":25:"
        Friend Const CAccountInformation As String = C25Tag
        Friend Const C28C As String = ":28C:"
        Friend Const C28CTag As String = C28C
        Friend Const C60MTag As String = ":60M:"
        Friend Const C60MTagValue As String = ":60M:C000000EUR0,00"
        Friend Const C60FTag As String = ":62F:C000000EUR0,00"
        Friend Const COpeningBalance As String = "closing"
        Friend Const C61 As String = ":61:"
        Friend Const C61Tag As String = C61
        Friend Const C61TagValue As String = ""
        ' The line after the statement line carries the remark.
        Friend Const C62FTag As String = ":86:"
        Friend Const CClosingBalance As String = C62FTag
        Friend Const C62FTagEnding As String = ""
        Friend Const C64Tag As String = COpeningBalance

        ' Header lines of the converted file
        Friend Const CToBE As String = "ING"
        Friend Const CFuture As String = "940"
        Friend Const CFuture1 As String = "ING"
    End Class

End Namespace
