Namespace Wrapper.eBank.Shared
    Public Class Line86
#Region " Properties "
        '========================================================
        '          N a m e :  LineInfo
        '     P u r p o s e :  Holds the specific line info for 86
        '       C r e a t e D:  5/8/2008 4:34PM
        ' Last Modification:  5/8/2008 4:34PM
        '========================================================
        Private mLineInfo As String = ""
        Public Property LineInfo() As String
            Get
                Return mLineInfo
            End Get
            Set(ByVal Value As String)
                mLineInfo = Value
            End Set
        End Property
        '========================================================
        '          N a m e :  LineInfoAfter
        '     P u r p o s e :  Holds the specific line info for 86 after editing
        '       C r e a t e D:  5/8/2008 4:34PM
        ' Last Modification:  5/8/2008 4:34PM
        '========================================================
        Private mLineInfoAfter As String = ""
        Public Property LineInfoAfter() As String
            Get
                Return mLineInfoAfter
            End Get
            Set(ByVal Value As String)
                mLineInfoAfter = Value
            End Set
        End Property
        '========================================================
        '          N a m e :  OwnerAccount
        '     P u r p o s e :  Holds the account related to ALL
        '       C r e a t e D:  5/8/2008 4:34PM
        ' Last Modification:  5/8/2008 4:34PM
        '========================================================
        Private mOwnerAccount As String = ""
        Public Property OwnerAccount() As String
            Get
                Return mOwnerAccount
            End Get
            Set(ByVal Value As String)
                mOwnerAccount = Value
            End Set
        End Property

        '========================================================
        '          N a m e :  ThirdPartyAccount
        '     P u r p o s e :  Holds the account related to 86s
        '       C r e a t e D:  5/8/2008 4:34PM
        ' Last Modification:  5/8/2008 4:34PM
        '========================================================
        Private mThirdPartyAccount As String = ""
        Public Property ThirdPartyAccount() As String
            Get
                Return mThirdPartyAccount
            End Get
            Set(ByVal Value As String)
                mThirdPartyAccount = Value
            End Set
        End Property

        '========================================================
        '          N a m e :  IsCredit
        '     P u r p o s e :  Specifies if the transaction is credit (true) or debit(false)
        Private mIsCredit As Boolean
        Public Property IsCredit() As Boolean
            Get
                Return mIsCredit
            End Get
            Set(ByVal Value As Boolean)
                mIsCredit = Value
            End Set
        End Property
        '========================================================
        '          N a m e :  AccountTypeUsed
        '     P u r p o s e :  Specifies the index in 86
        Private mAccountTypeUsed As Integer
        Public Property AccountTypeUsed() As Integer
            Get
                Return mAccountTypeUsed
            End Get
            Set(ByVal Value As Integer)
                mAccountTypeUsed = Value
            End Set
        End Property
        '========================================================
        '          N a m e :  HasFirmInDB
        '     P u r p o s e :  Specifies if the firm was found in DB
        Private mHasFirmInDB As Boolean
        Public Property HasFirmInDB() As Boolean
            Get
                Return mHasFirmInDB
            End Get
            Set(ByVal Value As Boolean)
                mHasFirmInDB = Value
            End Set
        End Property
        '========================================================
        '          N a m e :  HasInvoiceInDB
        '     P u r p o s e :  Specifies if the invoice was found in DB
        Private mHasInvoiceInDB As Boolean
        Public Property HasInvoiceInDB() As Boolean
            Get
                Return mHasInvoiceInDB
            End Get
            Set(ByVal Value As Boolean)
                mHasInvoiceInDB = Value
            End Set
        End Property
        '========================================================
        '          N a m e :  PatternUsed
        '     P u r p o s e :  Specifies the index of the pattern used
        Private mPatternUsed As Integer
        Public Property PatternUsed() As Integer
            Get
                Return mPatternUsed
            End Get
            Set(ByVal Value As Integer)
                mPatternUsed = Value
            End Set
        End Property

        '========================================================
        '          N a m e :  Pattern
        '     P u r p o s e :  Specifies the pattern found in 86
        Private mPattern As String = ""
        Public Property Pattern() As String
            Get
                Return mPattern
            End Get
            Set(ByVal Value As String)
                mPattern = Value
            End Set
        End Property

        '========================================================
        '          N a m e :  ReplaceWith
        '     P u r p o s e :  Specifies the string to replace pattern with
        Private mReplaceWith As String = ""
        Public Property ReplaceWith() As String
            Get
                Return mReplaceWith
            End Get
            Set(ByVal Value As String)
                mReplaceWith = Value
            End Set
        End Property
        '========================================================
        '          N a m e :  AddLeft
        '     P u r p o s e :  Specifies a string that replaces a pattern in 86 startign from left
        Private mAddLeft As String = ""
        Public Property AddLeft() As String
            Get
                Return mAddLeft
            End Get
            Set(ByVal Value As String)
                mAddLeft = Value
            End Set
        End Property
        '========================================================
        '          N a m e :  AddRight
        '     P u r p o s e :  Specifies a string that adds to patter in 86 fromo right
        Private mAddRight As String = ""
        Public Property AddRight() As String
            Get
                Return mAddRight
            End Get
            Set(ByVal Value As String)
                mAddRight = Value
            End Set
        End Property
        '========================================================
        '          N a m e :  FirmAddLeft
        '     P u r p o s e :  Specifies a string that replaces firm name
        Private mFirmAddLeft As String = ""
        Public Property FirmAddLeft() As String
            Get
                Return mFirmAddLeft
            End Get
            Set(ByVal Value As String)
                mFirmAddLeft = Value
            End Set
        End Property
        '========================================================
        '          N a m e :  FirmId
        '     P u r p o s e :  Specifies the id of the firm
        Private mFirmId As Integer = -1
        Public Property FirmId() As Integer
            Get
                Return mFirmId
            End Get
            Set(ByVal Value As Integer)
                mFirmId = Value
            End Set
        End Property
#End Region

#Region " Public Methods "
        '========================================================
        '    M e t h o d :  Line86()
        ' Last Modified:  5/7/2008 2:25PM
        '========================================================
        Public Sub New()
        End Sub

        '========================================================
        '    M e t h o d :  New()
        ' Last Modified:  5/8/2008 4:23PM
        '========================================================
        Public Sub New(ByVal lineInfo As String, _
                ByVal lineInfoAfter As String, _
                ByVal ownerAccount As String, _
                ByVal thirdPartyAccount As String, _
                ByVal isCredit As Boolean, _
                ByVal accountTypeUsed As Integer, _
                ByVal hasFirmInDB As Boolean, _
                ByVal hasInvoiceInDB As Boolean, _
                ByVal patternUsed As Integer, _
                ByVal pattern As String, _
                ByVal replaceWith As String, _
                ByVal addLeft As String, _
                ByVal addRight As String, _
                ByVal firmAddLeft As String, _
                ByVal firmId As Integer)
            mLineInfo = lineInfo
            mLineInfoAfter = lineInfoAfter
            mOwnerAccount = ownerAccount
            mThirdPartyAccount = thirdPartyAccount
            mIsCredit = isCredit
            mAccountTypeUsed = accountTypeUsed
            mHasFirmInDB = hasFirmInDB
            mHasInvoiceInDB = hasInvoiceInDB
            mPatternUsed = patternUsed
            mPattern = pattern
            mReplaceWith = replaceWith
            mAddLeft = addLeft
            mAddRight = addRight
            mFirmAddLeft = firmAddLeft
            mFirmId = firmId
        End Sub
#End Region
    End Class

    Public Class PrivateAccount
#Region " Properties "
        '========================================================
        '          N a m e :  Account
        '     P u r p o s e :  Holds the account Nbr
        '           D a t e D:  10/23/2008 11:38AM
        ' Last Modification:   10/23/2008 11:38AM
        '========================================================
        Private mAccount As String
        Public Property Account() As String
            Get
                Return mAccount
            End Get
            Set(ByVal Value As String)
                If Value <> "" Then
                    mAccount = Value
                End If
            End Set
        End Property
        '========================================================
        '          N a m e :  Ledger
        '     P u r p o s e :  Shows what type of invoice that account is paired with
        '           D a t e D:  10/23/2008 11:38AM
        ' Last Modification:   10/23/2008 11:38AM
        '========================================================
        Private mLedger As String
        Public Property Ledger() As String
            Get
                Return mLedger
            End Get
            Set(ByVal Value As String)
                If Value <> "" Then
                    mLedger = Value
                End If
            End Set
        End Property
#End Region
        '========================================================
        '    M e t h o d :  New()
        ' Last Modified:  10/23/2008 11:38AM
        '========================================================
        Sub New()

        End Sub
        '========================================================
        '    M e t h o d :  New()
        ' Last Modified:  10/23/2008 11:38AM
        '========================================================
        Sub New(ByVal account As String, ByVal sLedger As String)
            Me.Account = account
            Me.Ledger = sLedger
        End Sub
    End Class

    Public Class Patterns

#Region " Properties "
        '========================================================
        '          N a m e :  Pattern
        '     P u r p o s e :  Holds the pattern Nbr
        '           D a t e D:  10/23/2008 11:38AM
        ' Last Modification:   10/23/2008 11:38AM
        '========================================================
        Private mPattern As String
        Public Property Pattern() As String
            Get
                Return mPattern
            End Get
            Set(ByVal Value As String)
                mPattern = Value
            End Set
        End Property
        '========================================================
        '          N a m e :  SectionToReplace
        '     P u r p o s e :  Shows what type of SectionToReplace that account is paired with
        '           D a t e D:  10/23/2008 11:38AM
        ' Last Modification:   10/23/2008 11:38AM
        '========================================================
        Private mSectionToReplace As String
        Public Property SectionToReplace() As String
            Get
                Return mSectionToReplace
            End Get
            Set(ByVal Value As String)
                mSectionToReplace = Value
            End Set
        End Property
        '========================================================
        '          N a m e :  ReplaceWith
        '     P u r p o s e :  Shows what is replacing with
        '           D a t e D:  10/23/2008 11:38AM
        ' Last Modification:   10/23/2008 11:38AM
        '========================================================
        Private mReplaceWith As String
        Public Property ReplaceWith() As String
            Get
                Return mReplaceWith
            End Get
            Set(ByVal Value As String)
                mReplaceWith = Value
            End Set
        End Property
        '========================================================
        '          N a m e :  AddLeft
        '     P u r p o s e :  Shows what is adding to left
        '           D a t e D:  10/23/2008 11:38AM
        ' Last Modification:   10/23/2008 11:38AM
        '========================================================
        Private mAddLeft As String
        Public Property AddLeft() As String
            Get
                Return mAddLeft
            End Get
            Set(ByVal Value As String)
                mAddLeft = Value
            End Set
        End Property
        '========================================================
        '          N a m e :  AddRight
        '     P u r p o s e :  Shows what is adding to the Right
        '           D a t e D:  10/23/2008 11:38AM
        ' Last Modification:   10/23/2008 11:38AM
        '========================================================
        Private mAddRight As String
        Public Property AddRight() As String
            Get
                Return mAddRight
            End Get
            Set(ByVal Value As String)
                mAddRight = Value
            End Set
        End Property
        '========================================================
        '          N a m e :  FirmId
        '     P u r p o s e :  Holds the FirmId
        '           D a t e D:  10/23/2008 5:00PM
        ' Last Modification:   10/23/2008 5:00PM
        '========================================================
        Private mFirmId As Integer
        Public Property FirmId() As Integer
            Get
                Return mFirmId
            End Get
            Set(ByVal Value As Integer)
                mFirmId = Value
            End Set
        End Property
        '========================================================
        '          N a m e :  UseFirmBankAccount
        '     P u r p o s e :  Shows does this pattern use firm bank account
        '           D a t e D:  11/25/2008
        ' Last Modification:   11/25/2008
        '========================================================
        Private mUseFirmBank As Boolean
        Public Property useFirmBankAccount() As Boolean
            Get
                Return mUseFirmBank
            End Get
            Set(ByVal Value As Boolean)
                mUseFirmBank = Value
            End Set
        End Property
#End Region

#Region " Constructor "
        '========================================================
        '    M e t h o d :  New()
        ' Last Modified:  11/25/2008
        '========================================================
        Sub New(ByVal pattern As String, _
                   ByVal sectionToReplace As String, _
                   ByVal replaceWith As String, _
                   ByVal addLeft As String, _
                   ByVal addRight As String, _
                   ByVal firmId As Integer, _
                   ByVal useFirmBank As Boolean)
            mPattern = pattern
            mSectionToReplace = sectionToReplace
            mReplaceWith = replaceWith
            mAddLeft = addLeft
            mAddRight = addRight
            mFirmId = firmId
            mUseFirmBank = useFirmBank
        End Sub
#End Region
    End Class

End Namespace
