Partial Public Class welsalix3xDataSet
    Inherits Global.System.Data.DataSet
    
    Partial Public Class adminRow
        Inherits Global.System.Data.DataRow
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property religion() As String
            Get
                Try 
                    Return CType(Me(Me.tableadmin.religionColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'religion' in table 'admin' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableadmin.religionColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property passportno() As String
            Get
                Try 
                    Return CType(Me(Me.tableadmin.passportnoColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'passportno' in table 'admin' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableadmin.passportnoColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property epfno() As String
            Get
                Try 
                    Return CType(Me(Me.tableadmin.epfnoColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'epfno' in table 'admin' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableadmin.epfnoColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property socsono() As String
            Get
                Try 
                    Return CType(Me(Me.tableadmin.socsonoColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'socsono' in table 'admin' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableadmin.socsonoColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property incometaxno() As String
            Get
                Try 
                    Return CType(Me(Me.tableadmin.incometaxnoColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'incometaxno' in table 'admin' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableadmin.incometaxnoColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property accommodation_address() As String
            Get
                Try 
                    Return CType(Me(Me.tableadmin.accommodation_addressColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'accommodation_address' in table 'admin' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableadmin.accommodation_addressColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property companycar_provided_date() As Date
            Get
                Try 
                    Return CType(Me(Me.tableadmin.companycar_provided_dateColumn),Date)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'companycar_provided_date' in table 'admin' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableadmin.companycar_provided_dateColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property companycar_type() As String
            Get
                Try 
                    Return CType(Me(Me.tableadmin.companycar_typeColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'companycar_type' in table 'admin' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableadmin.companycar_typeColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property companycar_model() As String
            Get
                Try 
                    Return CType(Me(Me.tableadmin.companycar_modelColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'companycar_model' in table 'admin' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableadmin.companycar_modelColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property companycar_year() As String
            Get
                Try 
                    Return CType(Me(Me.tableadmin.companycar_yearColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'companycar_year' in table 'admin' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableadmin.companycar_yearColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property sp_name() As String
            Get
                Try 
                    Return CType(Me(Me.tableadmin.sp_nameColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'sp_name' in table 'admin' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableadmin.sp_nameColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property sp_icno() As String
            Get
                Try 
                    Return CType(Me(Me.tableadmin.sp_icnoColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'sp_icno' in table 'admin' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableadmin.sp_icnoColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property sp_incometaxno() As String
            Get
                Try 
                    Return CType(Me(Me.tableadmin.sp_incometaxnoColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'sp_incometaxno' in table 'admin' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableadmin.sp_incometaxnoColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property sp_occupation() As String
            Get
                Try 
                    Return CType(Me(Me.tableadmin.sp_occupationColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'sp_occupation' in table 'admin' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableadmin.sp_occupationColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property sp_employer() As String
            Get
                Try 
                    Return CType(Me(Me.tableadmin.sp_employerColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'sp_employer' in table 'admin' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableadmin.sp_employerColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property sp_employer_add() As String
            Get
                Try 
                    Return CType(Me(Me.tableadmin.sp_employer_addColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'sp_employer_add' in table 'admin' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableadmin.sp_employer_addColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property sp_employer_city() As String
            Get
                Try 
                    Return CType(Me(Me.tableadmin.sp_employer_cityColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'sp_employer_city' in table 'admin' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableadmin.sp_employer_cityColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property sp_employer_state() As String
            Get
                Try 
                    Return CType(Me(Me.tableadmin.sp_employer_stateColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'sp_employer_state' in table 'admin' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableadmin.sp_employer_stateColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property sp_employer_postcode() As String
            Get
                Try 
                    Return CType(Me(Me.tableadmin.sp_employer_postcodeColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'sp_employer_postcode' in table 'admin' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableadmin.sp_employer_postcodeColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property sp_employer_phone() As String
            Get
                Try 
                    Return CType(Me(Me.tableadmin.sp_employer_phoneColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'sp_employer_phone' in table 'admin' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableadmin.sp_employer_phoneColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property name_child1() As String
            Get
                Try 
                    Return CType(Me(Me.tableadmin.name_child1Column),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'name_child1' in table 'admin' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableadmin.name_child1Column) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property sex_child1() As String
            Get
                Try 
                    Return CType(Me(Me.tableadmin.sex_child1Column),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'sex_child1' in table 'admin' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableadmin.sex_child1Column) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property dob_child1() As Date
            Get
                Try 
                    Return CType(Me(Me.tableadmin.dob_child1Column),Date)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'dob_child1' in table 'admin' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableadmin.dob_child1Column) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property name_child2() As String
            Get
                Try 
                    Return CType(Me(Me.tableadmin.name_child2Column),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'name_child2' in table 'admin' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableadmin.name_child2Column) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property sex_child2() As String
            Get
                Try 
                    Return CType(Me(Me.tableadmin.sex_child2Column),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'sex_child2' in table 'admin' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableadmin.sex_child2Column) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property dob_child2() As Date
            Get
                Try 
                    Return CType(Me(Me.tableadmin.dob_child2Column),Date)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'dob_child2' in table 'admin' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableadmin.dob_child2Column) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property name_child3() As String
            Get
                Try 
                    Return CType(Me(Me.tableadmin.name_child3Column),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'name_child3' in table 'admin' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableadmin.name_child3Column) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property sex_child3() As String
            Get
                Try 
                    Return CType(Me(Me.tableadmin.sex_child3Column),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'sex_child3' in table 'admin' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableadmin.sex_child3Column) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property dob_child3() As Date
            Get
                Try 
                    Return CType(Me(Me.tableadmin.dob_child3Column),Date)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'dob_child3' in table 'admin' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableadmin.dob_child3Column) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property isms_username() As String
            Get
                Try 
                    Return CType(Me(Me.tableadmin.isms_usernameColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'isms_username' in table 'admin' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableadmin.isms_usernameColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property isms_password() As String
            Get
                Try 
                    Return CType(Me(Me.tableadmin.isms_passwordColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'isms_password' in table 'admin' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableadmin.isms_passwordColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property isms_header() As String
            Get
                Try 
                    Return CType(Me(Me.tableadmin.isms_headerColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'isms_header' in table 'admin' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableadmin.isms_headerColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property isms_footer() As String
            Get
                Try 
                    Return CType(Me(Me.tableadmin.isms_footerColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'isms_footer' in table 'admin' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableadmin.isms_footerColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property add1() As String
            Get
                Try 
                    Return CType(Me(Me.tableadmin.add1Column),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'add1' in table 'admin' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableadmin.add1Column) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property add2() As String
            Get
                Try 
                    Return CType(Me(Me.tableadmin.add2Column),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'add2' in table 'admin' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableadmin.add2Column) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property add3() As String
            Get
                Try 
                    Return CType(Me(Me.tableadmin.add3Column),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'add3' in table 'admin' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableadmin.add3Column) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property website() As String
            Get
                Try 
                    Return CType(Me(Me.tableadmin.websiteColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'website' in table 'admin' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableadmin.websiteColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property smtpserver() As String
            Get
                Try 
                    Return CType(Me(Me.tableadmin.smtpserverColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'smtpserver' in table 'admin' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableadmin.smtpserverColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property smtpusername() As String
            Get
                Try 
                    Return CType(Me(Me.tableadmin.smtpusernameColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'smtpusername' in table 'admin' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableadmin.smtpusernameColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property smtppassword() As String
            Get
                Try 
                    Return CType(Me(Me.tableadmin.smtppasswordColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'smtppassword' in table 'admin' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableadmin.smtppasswordColumn) = value
            End Set
        End Property
        
    End Class
    
End Class
