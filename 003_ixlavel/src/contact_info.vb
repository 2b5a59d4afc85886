''' <summary>
''' Carries one contact's details as settable properties, most of them auto-implemented. A few
''' properties run code on set: assigning passport parses a 12-digit number into a date of birth and
''' assigns dob, and assigning dob recomputes age through contact_functions.getAge, so one passport
''' assignment can update passport, dob and age together. Of the private underscore fields, only
''' passport_, memberjoindate_, dob_, sex_ and credit_balance_reset_value_ are read or written by
''' accessors here; the auto-implemented properties keep their own hidden fields.
''' </summary>
Public Class contact_info
    Public Property customeruuid As String
    Public Property admin_id As Integer
    Public Property name As String
    ''' <summary>
    ''' The raw value is stored exactly as given. A date of birth is derived only when the value is
    ''' 12 digits after spaces and dashes are removed; otherwise dob is left untouched.
    ''' </summary>
    Public Property passport As String
        Set(value As String)
            'NEWIC Should be with 12 digits
            passport_ = value
            Dim str As String = passport_.Replace(" ", "")
            str = str.Replace("-", "")
            ' Example: 900115-14-5678 becomes 900115145678 and passes this test, and its first six
            ' digits 900115 are then read as year, month and day.
            If str.Length = 12 And IsNumeric(str) = True Then
                Dim time1 As DateTime = DateTime.Now()
                Dim year As Integer = time1.Year
                Dim dob As String = str.Substring(0, 6)
                Dim dobY As Integer = dob.Substring(0, 2)
                ' A two-digit year that does not exceed the last two digits of the current year
                ' goes into the current century and a larger one into the previous century. With
                ' current century digits C, a year such as 05 becomes C05 and 90 becomes (C-1)90.
                If dobY <= Val(year.ToString().Substring(2, 2)) Then
                    'this century
                    dobY = Val(year.ToString().Substring(0, 2) & dobY.ToString().PadLeft(2, "0"))
                Else
                    'less than this century
                    dobY = Val(Val(year.ToString().Substring(0, 2)) - 1 & dobY.ToString())
                End If
                ' Val turns the month and day digits into numbers, for example 01 into 1, so the
                ' date string is built without leading zeros.
                Dim dobM As Integer = Val(dob.Substring(2, 2))
                Dim dobD As Integer = Val(dob.Substring(4, 2))
                ' The year-month-day string is converted to Date on assignment. An impossible date
                ' such as month 13 throws, and the empty catch leaves dob and age at their
                ' previous values.
                Try
                    Me.dob = dobY & "-" & dobM & "-" & dobD
                Catch ex As Exception
                'kill error
                End Try
            End If
        End Set
        Get
            Return passport_
        End Get
    End Property
    Public Property postcode As String
    Public Property address As String
    Public Property city As String
    Public Property state As String
    Public Property email As String
    Public Property phone1 As String
    Public Property phone2 As String
    Public Property phone3 As String
    Public Property office_no As String
    Public Property fax As String
    Public Property remark As String
    Public Property custom_member_no As String
    Public Property credit_limit As Double
    Public Property membership_category As String
    Public Property membership_category_uuid As String
    Public Property membership_status As String
    Public Property membership_ref_no As String
    ''' <summary>
    ''' The backing field memberjoindate_ is declared as String, so the Date is turned into text on
    ''' set and parsed back on get using the current culture's date format.
    ''' </summary>
    Public Property memberjoindate As Date
        Set(value As Date)
            memberjoindate_ = value
        End Set
        Get
            Return memberjoindate_
        End Get
    End Property
    Public Property jobPosition As String
    Public Property jobField As String
    Public Property jobCompany As String
    ''' <summary>
    ''' Every assignment, including the one made by the passport setter, stores the date and
    ''' replaces age with the result of contact_functions.getAge.
    ''' </summary>
    Public Property dob As Date
        Set(value As Date)
            dob_ = value
            Dim cf As contact_functions = New contact_functions
            age = cf.getAge(value)
        End Set
        Get
            Return dob_
        End Get
    End Property
    Public Property customerbrn As String
    Public Property contactSource As String
    Public Property glaccuuid As String

    Public Property gst_verified_on As Date
    Public Property gstno As String

    ''' <summary>
    ''' The value is kept in the field sex_.
    ''' </summary>
    Public Property gender As String
        Set(value As String)
            sex_ = value
        End Set
        Get
            Return sex_
        End Get
    End Property

    Public Property country As String
    Public Property term As String

    Public Property bank_name As String
    Public Property bank_name2 As String
    Public Property bank_acc_holder_name As String
    Public Property bank_acc2_holder_name As String
    Public Property bank_acc_no As String
    Public Property bank_acc_no2 As String
    Public Property bank_branch As String
    Public Property bank_branch2 As String

    Public Property salutation As String
    Public Property contact_person As String

    Public Property string1 As String
    Public Property string2 As String
    Public Property string3 As String
    Public Property string4 As String
    Public Property string5 As String

    Public Property outstanding_amt As Decimal
    Public Property promise_pay_date As Date
    Public Property next_call_date As Date

    Public Property nationality As String
    Public Property race As String

    Public Property photoPath As String
    Public Property photoPathOri As String
    Public Property photo As Byte()

    ''' <summary>
    ''' Set on each dob assignment, and it can also be set directly.
    ''' </summary>
    Public Property age As String
    Public Property credit_balance_reset_frequency As String
    ''' <summary>
    ''' Backed by a Double, so setting converts the text to a number: 05 reads back as 5, and
    ''' non-numeric text throws InvalidCastException.
    ''' </summary>
    Public Property credit_balance_reset_value As String
        Set(value As String)
            credit_balance_reset_value_ = value
        End Set
        Get
            Return credit_balance_reset_value_
        End Get
    End Property

    Public Property status As String
    Public Property upline As String
    Public Property referrer As String
    Public Property uplineuuid As String
    Public Property referreruuid As String
    Public Property branchuuid As String
    Public Property recommenderuuid As String
    Public Property recommender As String
    Public Property sponsoruuid As String
    Public Property sponsor As String
    Public Property ibo As String

    '##################just variables
    Private customeruuid_ As String
    Private admin_id_ As Integer
    Private name_ As String
    Private passport_ As String
    Private postcode_ As String
    Private address_ As String
    Private city_ As String
    Private state_ As String
    Private email_ As String
    Private phone1_ As String
    Private phone2_ As String
    Private phone3_ As String
    Private office_no_ As String
    Private fax_ As String
    Private remark_ As String
    Private custom_member_no_ As String
    Private credit_limit_ As Double
    Private membership_category_ As String
    Private membership_category_uuid_ As String
    Private membership_status_ As String
    Private membership_ref_no_ As String
    Private memberjoindate_ As String
    Private jobPosition_ As String
    Private jobField_ As String
    Private jobCompany_ As String
    Private dob_ As Date
    Private customerbrn_ As String
    Private contactSource_ As String
    Private glaccuuid_ As String

    Private gst_verified_on_ As Date
    Private gstno_ As String

    Private sex_ As String
    Private country_ As String
    Private term_ As String

    Private bank_name_ As String
    Private bank_name2_ As String
    Private bank_acc_holder_name_ As String
    Private bank_acc2_holder_name_ As String
    Private bank_acc_no_ As String
    Private bank_acc_no2_ As String
    Private bank_branch_ As String
    Private bank_branch2_ As String

    Private salutation_ As String
    Private contact_person_ As String

    Private string1_ As String
    Private string2_ As String
    Private string3_ As String
    Private string4_ As String
    Private string5_ As String

    Private outstanding_amt_ As Decimal
    Private promise_pay_date_ As Date
    Private next_call_date_ As Date

    Private nationality_ As String
    Private race_ As String

    Private photoPath_ As String
    Private photoPathOri_ As String

    Private photo_ As Byte()

    Private age_ As String
    Private credit_balance_reset_frequency_ As String

    Private credit_balance_reset_value_ As Double

    Private status_ As String
    Private referreruuid_ As String
    Private uplineuuid_ As String

    Private referrer_ As String
    Private upline_ As String

    Private branchuuid_ As String

    Private recommenderuuid_ As String
    Private recommender_ As String

    Private sponsoruuid_ As String
    Private sponsor_ As String

    Private ibo_ As String
End Class
