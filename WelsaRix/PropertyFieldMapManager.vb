''' <summary>
''' Translates database column names from a fixed set of export tables into object property names.
''' Reading the shared instance property creates the single manager on first use. Its constructor
''' builds one PropertyFieldMap per table and keeps them in a list. PropertyName finds the map whose
''' table name matches regardless of case and asks it for the property. Each PropertyFieldMap keeps
''' a forward dictionary keyed by uppercased field names and a reverse dictionary built from it, so
''' a name can be looked up either way. An unknown table or field yields an empty string rather than
''' an error.
''' </summary>
Public Class PropertyFieldMapManager
    ''' <summary>
    ''' Shared single instance, left Nothing until the instance property is first read.
    ''' </summary>
    Private Shared mInstance As PropertyFieldMapManager
    ''' <summary>
    ''' One map per table, in the order the constructor adds them; PropertyName searches them in
    ''' that order and stops at the first table-name match.
    ''' </summary>
    Private maps As List(Of PropertyFieldMap)
    Public Shared ReadOnly Property instance() As PropertyFieldMapManager
        Get
            ' The constructor runs only on the first read, so every table map is built then. If a
            ' build function or the reverse-map step throws, the exception surfaces from this
            ' first read and mInstance stays Nothing.
            If IsNothing(mInstance) Then mInstance = New PropertyFieldMapManager
            Return mInstance
        End Get
    End Property

    ''' <summary>
    ''' Private so callers must go through instance. A repeated field key within one build function
    ''' makes Dictionary.Add throw. A repeated property name within one table makes
    ''' reverseEngineerMap throw. Either case aborts construction, so each table's keys and values
    ''' must be unique.
    ''' </summary>
    Private Sub New()
        maps = New List(Of PropertyFieldMap)

        ' Adding order only affects search order in PropertyName; the thirteen table names are
        ' distinct, so no table shadows another.
        maps.Add(buildAnnualMap())
        maps.Add(buildAppointmentMap())
        maps.Add(buildClientMap())
        maps.Add(buildDiagnosisMap())
        maps.Add(buildImmunizationMap())
        maps.Add(buildMedicationMap())
        maps.Add(buildPregnancyMap())
        maps.Add(buildServiceMap())
        maps.Add(buildTestMap())
        maps.Add(buildVitalSignMap())
        maps.Add(buildDrugPaymentMap())
        maps.Add(buildAdapEnrollmentMap())
        maps.Add(buildPovertyLevelAssessmentMap())
    End Sub

    ''' <summary>
    ''' Both table names are uppercased before comparing, so "exp_client", "EXP_CLIENT" and
    ''' "Exp_Client" all select the client map. Example: PropertyName("exp_client", "cln_dob")
    ''' matches "EXP_CLIENT" and returns "DOB". A Nothing tableName or fieldName throws
    ''' NullReferenceException at the ToUpper call.
    ''' </summary>
    Public Function PropertyName(ByVal tableName As String, ByVal fieldName As String) As String
        For Each map In maps
            If map.tableName.ToUpper = tableName.ToUpper Then
                ' Returns from the first matching table even when the field is absent there, in
                ' which case the result is the empty string from getPropertyName.
                Return map.getPropertyName(fieldName.ToUpper)
            End If
        Next
        ' Reached only when no table name matches; callers cannot tell this apart from a known
        ' table with an unknown field.
        Return ""
    End Function

#Region " Table maps built here "
    ''' <summary>
    ''' Every build function writes keys in lowercase and uppercases them before adding. The
    ''' dictionary uses the default case-sensitive comparer, and getPropertyName uppercases its
    ''' argument, so a key added without ToUpper could never be found.
    ''' </summary>
    Private Function buildAnnualMap() As PropertyFieldMap
        Dim map As New Dictionary(Of String, String)

        ' "ann_rv_pk" is stored as "ANN_RV_PK" and maps to "PK"; each table maps its own key
        ' column to the same property name "PK".
        map.Add("ann_rv_pk".ToUpper(), "PK")
        ' Child tables all map their client foreign key to "ClientFK". Because each table has its
        ' own reverse dictionary, shared property names across tables do not collide.
        map.Add("ann_rv_cln_fk".ToUpper(), "ClientFK")
        map.Add("ann_rv_year".ToUpper(), "Year")
        map.Add("ann_rv_household_size".ToUpper(), "HouseholdSize")
        map.Add("ann_rv_household_income".ToUpper(), "HouseholdIncome")
        map.Add("ann_rv_housing_arrangement".ToUpper(), "HousingArrangement")
        map.Add("ann_rv_insurance_type".ToUpper(), "InsuranceType")
        map.Add("ann_rv_medical_care".ToUpper(), "MedicalCare")
        map.Add("ann_rv_q1_substance_abuse_history".ToUpper(), "SubstanceHistoryQ1")
        map.Add("ann_rv_q2_substance_abuse_history".ToUpper(), "SubstanceHistoryQ2")
        map.Add("ann_rv_q3_substance_abuse_history".ToUpper(), "SubstanceHistoryQ3")
        map.Add("ann_rv_q4_substance_abuse_history".ToUpper(), "SubstanceHistoryQ4")
        map.Add("ann_rv_q1_substance_abuse_treatment".ToUpper(), "SubstanceTreatmentQ1")
        map.Add("ann_rv_q2_substance_abuse_treatment".ToUpper(), "SubstanceTreatmentQ2")
        map.Add("ann_rv_q3_substance_abuse_treatment".ToUpper(), "SubstanceTreatmentQ3")
        map.Add("ann_rv_q4_substance_abuse_treatment".ToUpper(), "SubstanceTreatmentQ4")
        map.Add("ann_rv_q1_mental_health_history".ToUpper(), "MentalHistoryQ1")
        map.Add("ann_rv_q2_mental_health_history".ToUpper(), "MentalHistoryQ2")
        map.Add("ann_rv_q3_mental_health_history".ToUpper(), "MentalHistoryQ3")
        map.Add("ann_rv_q4_mental_health_history".ToUpper(), "MentalHistoryQ4")
        map.Add("ann_rv_q1_mental_health_treatment".ToUpper(), "MentalTreatmentQ1")
        map.Add("ann_rv_q2_mental_health_treatment".ToUpper(), "MentalTreatmentQ2")
        map.Add("ann_rv_q3_mental_health_treatment".ToUpper(), "MentalTreatmentQ3")
        map.Add("ann_rv_q4_mental_health_treatment".ToUpper(), "MentalTreatmentQ4")
        map.Add("ann_rv_ins_tp_private".ToUpper(), "PrivateInsurance")
        map.Add("ann_rv_ins_tp_medicare".ToUpper(), "MedicareInsurance")
        map.Add("ann_rv_ins_tp_medicaid".ToUpper(), "MedicaidInsurance")
        map.Add("ann_rv_ins_tp_other_public".ToUpper(), "OtherPublicInsurance")
        map.Add("ann_rv_ins_tp_no_insurance".ToUpper(), "NoInsurance")
        map.Add("ann_rv_ins_tp_other".ToUpper(), "OtherInsurance")
        map.Add("ann_rv_ins_tp_unknown".ToUpper(), "UnknownInsurance")
        map.Add("ann_rv_other_insurance".ToUpper(), "OtherInsuranceSpecify")
        map.Add("ann_rv_mental_health_yes_nmi_rfk".ToUpper(), "MentalHealthScreening")
        map.Add("ann_rv_sub_abuse_yes_nmi_rfk".ToUpper(), "SubstanceAbuseScreening")
        map.Add("ann_rv_hiv_counseled".ToUpper(), "HIVCounseled")
        map.Add("ann_rv_counseled_by".ToUpper(), "CounseledBy")

        ' The table name is given in lowercase here, but the PropertyFieldMap constructor
        ' uppercases it, which is the form PropertyName compares against.
        Return New PropertyFieldMap("exp_annual_review", map)
    End Function

    Private Function buildAppointmentMap() As PropertyFieldMap
        Dim map As New Dictionary(Of String, String)

        ' The appointment, diagnosis, immunization, medication, pregnancy, service, test, vital
        ' sign and poverty level maps add a delete column under "isDelete". The annual review,
        ' client, drug payment and ADAP enrollment maps have none.
        map.Add("app_pk".ToUpper(), "PK")
        map.Add("app_delete".ToUpper(), "isDelete")
        map.Add("app_cln_fk".ToUpper(), "ClientFK")
        map.Add("app_date".ToUpper(), "AppointmentDate")
        map.Add("app_amount".ToUpper(), "Amount")
        map.Add("app_employee".ToUpper(), "EmployeeKey")
        map.Add("app_comment".ToUpper(), "Comment")
        map.Add("app_sent_to_employee".ToUpper(), "SentToEmployeeKey")
        map.Add("app_subservice".ToUpper(), "ServiceCode")
        map.Add("app_employee_label".ToUpper(), "EmployeeLabel")
        map.Add("app_sent_to_employee_label".ToUpper(), "SentToEmployeeLabel")
        map.Add("app_subservice_label".ToUpper(), "ServiceLabel")
        Return New PropertyFieldMap("exp_appointment", map)
    End Function

    Private Function buildClientMap() As PropertyFieldMap
        Dim map As New Dictionary(Of String, String)

        map.Add("cln_pk".ToUpper(), "PK")
        map.Add("cln_client_id".ToUpper(), "ClientID")
        map.Add("cln_last_name".ToUpper(), "LastName")
        map.Add("cln_first_name".ToUpper(), "FirstName")
        map.Add("cln_middle_name".ToUpper(), "MiddleName")
        map.Add("cln_street".ToUpper(), "Street")
        map.Add("cln_city".ToUpper(), "City")
        map.Add("cln_state".ToUpper(), "State")
        map.Add("cln_county".ToUpper(), "County")
        map.Add("cln_zip".ToUpper(), "ZipCode")
        map.Add("cln_phone".ToUpper(), "Phone")
        map.Add("cln_dob".ToUpper(), "DOB")
        map.Add("cln_gender".ToUpper(), "Gender")
        map.Add("cln_race_white".ToUpper(), "RaceWhite")
        map.Add("cln_race_black".ToUpper(), "RaceBlack")
        map.Add("cln_race_asian".ToUpper(), "RaceAsian")
        map.Add("cln_race_pacific".ToUpper(), "RacePacific")
        map.Add("cln_race_indian".ToUpper(), "RaceIndian")
        map.Add("cln_race_other".ToUpper(), "RaceOther")
        map.Add("cln_race_unknown".ToUpper(), "RaceUnknown")
        map.Add("cln_hispanic".ToUpper(), "HispanicEthnicity")
        map.Add("cln_risk_msm".ToUpper(), "RiskMSM")
        map.Add("cln_risk_idu".ToUpper(), "RiskIDU")
        map.Add("cln_risk_hetero".ToUpper(), "RiskHetero")
        map.Add("cln_risk_hemo".ToUpper(), "RiskHemo")
        map.Add("cln_risk_perinatal".ToUpper(), "RiskPerinatal")
        map.Add("cln_risk_transfusion".ToUpper(), "RiskTransfusion")
        map.Add("cln_risk_other".ToUpper(), "RiskOther")
        map.Add("cln_risk_other_description".ToUpper(), "RiskOtherDescription")
        map.Add("cln_risk_unknown".ToUpper(), "RiskUnknown")
        map.Add("cln_vital_status".ToUpper(), "VitalStatus")
        map.Add("cln_date_of_death".ToUpper(), "DateOfDeath")
        map.Add("cln_enrollment_status".ToUpper(), "EnrollmentStatus")
        map.Add("cln_enrollment_date".ToUpper(), "EnrollmentDate")
        map.Add("cln_date_case_closed".ToUpper(), "DateCaseClosed")
        map.Add("cln_hiv_status".ToUpper(), "HIVStatus")
        map.Add("cln_hiv_date".ToUpper(), "HIVDate")
        map.Add("cln_hiv_date_est".ToUpper(), "HIVDateEstimated")
        map.Add("cln_aids_date".ToUpper(), "AIDSDate")
        map.Add("cln_aids_date_est".ToUpper(), "AIDSDateEstimated")
        map.Add("cln_date_art_first_prescribed".ToUpper(), "FirstARTDate")
        map.Add("cln_pre_art_reason".ToUpper(), "PreARTReason")
        map.Add("cln_med_allergies".ToUpper(), "MedAllergies")
        map.Add("cln_notes".ToUpper(), "Notes")
        map.Add("cln_eurn".ToUpper(), "EURN")
        map.Add("cln_urn_suffix".ToUpper(), "URNSuffix")
        ' The mixed-case literal still becomes "CLN_URN_BASE" after ToUpper, so it is found like
        ' the all-lowercase keys.
        map.Add("cln_URN_base".ToUpper(), "URNBase")
        map.Add("cln_encrypted_UCI".ToUpper(), "EncryptedUCI")
        map.Add("cln_adap_application_date".ToUpper(), "ADAPAppDate")

        ' Already uppercase, unlike the other tables; the constructor's ToUpper makes the spelling
        ' irrelevant.
        Return New PropertyFieldMap("EXP_CLIENT", map)
    End Function

    Private Function buildDiagnosisMap() As PropertyFieldMap
        Dim map As New Dictionary(Of String, String)

        map.Add("dgn_pk".ToUpper(), "PK")
        map.Add("dgn_cln_fk".ToUpper(), "ClientFK")
        map.Add("dgn_delete".ToUpper(), "isDelete")
        map.Add("dgn_definition_code".ToUpper(), "DiagnosisCode")
        map.Add("dgn_assessment".ToUpper(), "Assessment")
        map.Add("dgn_date".ToUpper(), "DiagnosisDate")
        map.Add("dgn_comment".ToUpper(), "Comment")
        map.Add("dgn_definition_name".ToUpper(), "DiagnosisLabel")

        Return New PropertyFieldMap("exp_diagnosis", map)
    End Function

    Private Function buildImmunizationMap() As PropertyFieldMap
        Dim map As New Dictionary(Of String, String)

        map.Add("imm_pk".ToUpper(), "PK")
        map.Add("imm_delete".ToUpper(), "isDelete")
        map.Add("imm_cln_fk".ToUpper(), "ClientFK")
        map.Add("imm_definition_code".ToUpper(), "ImmunizationCode")
        map.Add("imm_received_code".ToUpper(), "Received")
        map.Add("imm_date".ToUpper(), "ImmunizationDate")
        map.Add("imm_immunity_code".ToUpper(), "Immunity")
        map.Add("imm_label".ToUpper(), "ImmunizationLabel")

        Return New PropertyFieldMap("exp_immunization", map)
    End Function

    Private Function buildMedicationMap() As PropertyFieldMap
        Dim map As New Dictionary(Of String, String)

        map.Add("mdc_pk".ToUpper(), "PK")
        map.Add("mdc_delete".ToUpper(), "isDelete")
        map.Add("mdc_cln_fk".ToUpper(), "ClientFK")
        map.Add("mdc_medication_code".ToUpper(), "MedicationCode")
        map.Add("mdc_units".ToUpper(), "Units")
        map.Add("mdc_strength".ToUpper(), "Strength")
        map.Add("mdc_frequency".ToUpper(), "Frequency")
        map.Add("mdc_start_date".ToUpper(), "StartDate")
        map.Add("mdc_end_date".ToUpper(), "EndDate")
        map.Add("mdc_indication".ToUpper(), "Indication")
        map.Add("mdc_prophylaxis".ToUpper(), "Prophylaxis")
        map.Add("mdc_discontinue_reason".ToUpper(), "DiscontinueReason")
        map.Add("mdc_comment".ToUpper(), "Comment")
        map.Add("mdc_medication_label".ToUpper(), "MedicationLabel")
        map.Add("mdc_arv_count".ToUpper(), "ARVCount")

        Return New PropertyFieldMap("exp_medication", map)
    End Function

    Private Function buildPregnancyMap() As PropertyFieldMap
        Dim map As New Dictionary(Of String, String)

        map.Add("prg_pk".ToUpper(), "PK")
        map.Add("prg_delete".ToUpper(), "isDelete")
        map.Add("prg_cln_fk".ToUpper(), "ClientFK")
        map.Add("prg_est_conception_date".ToUpper(), "EstimatedConceptionDate")
        map.Add("prg_pn_care_date".ToUpper(), "CareDate")
        map.Add("prg_pn_visits".ToUpper(), "Visits")
        map.Add("prg_pn_art_counsel".ToUpper(), "ArtCounseled")
        map.Add("prg_pn_art_offered".ToUpper(), "ArtOffered")
        map.Add("prg_pn_art_taken".ToUpper(), "ArtTaken")
        map.Add("prg_pn_art_date".ToUpper(), "ArtDate")
        map.Add("prg_outcome".ToUpper(), "Outcome")
        map.Add("prg_delivery_date".ToUpper(), "DeliveryDate")
        map.Add("prg_newborn_status".ToUpper(), "NewbornStatus")

        Return New PropertyFieldMap("exp_pregnancy", map)
    End Function

    Private Function buildServiceMap() As PropertyFieldMap
        Dim map As New Dictionary(Of String, String)

        map.Add("srv_pk".ToUpper(), "PK")
        map.Add("srv_cln_fk".ToUpper(), "ClientFK")
        map.Add("srv_delete".ToUpper(), "isDelete")
        map.Add("srv_subservice".ToUpper(), "SubserviceCode")
        map.Add("srv_date".ToUpper(), "ServiceDate")
        map.Add("srv_quantity".ToUpper(), "Quantity")
        ' The column and property names differ in meaning here: srv_price is exposed as "Cost".
        ' Callers relying on the property name must use "Cost".
        map.Add("srv_price".ToUpper(), "Cost")
        map.Add("srv_subservice_label".ToUpper(), "SubserviceLabel")
        map.Add("srv_contract_name".ToUpper(), "ContractName")
        map.Add("srv_category".ToUpper(), "CategoryName")


        Return New PropertyFieldMap("exp_service", map)
    End Function

    Private Function buildTestMap() As PropertyFieldMap
        Dim map As New Dictionary(Of String, String)

        map.Add("tst_pk".ToUpper(), "PK")
        map.Add("tst_cln_fk".ToUpper(), "ClientFK")
        map.Add("tst_test_definition_code".ToUpper(), "TestDefinition")
        map.Add("tst_delete".ToUpper(), "isDelete")
        map.Add("tst_date".ToUpper(), "TestDate")
        map.Add("tst_comment".ToUpper(), "Comment")
        map.Add("tst_result".ToUpper(), "Result")
        map.Add("tst_titer".ToUpper(), "Titer")
        map.Add("tst_test_definition_label".ToUpper(), "TestLabel")
        map.Add("tst_action_code".ToUpper(), "TestAction")
        map.Add("tst_action_label".ToUpper(), "TestActionLabel")

        Return New PropertyFieldMap("exp_test", map)
    End Function

    Private Function buildVitalSignMap() As PropertyFieldMap
        Dim map As New Dictionary(Of String, String)

        map.Add("vtl_sg_pk".ToUpper(), "PK")
        map.Add("vtl_sg_cln_fk".ToUpper(), "ClientFK")
        map.Add("vtl_sg_delete".ToUpper(), "isDelete")
        map.Add("vtl_sg_date".ToUpper(), "VitalDate")
        map.Add("vtl_sg_vital_name".ToUpper(), "VitalName")
        map.Add("vtl_sg_value".ToUpper(), "Value")
        map.Add("vtl_sg_notes".ToUpper(), "Notes")

        Return New PropertyFieldMap("exp_vital_sign", map)
    End Function

    Private Function buildPovertyLevelAssessmentMap() As PropertyFieldMap
        Dim map As New Dictionary(Of String, String)

        map.Add("pvr_lv_pk".ToUpper(), "PK")
        map.Add("pvr_lv_cln_fk".ToUpper(), "ClientFK")
        map.Add("pvr_lv_delete".ToUpper(), "isDelete")
        ' "HouseholdIncome" and "HouseholdSize" also appear in the annual review map. This is
        ' allowed because uniqueness is only enforced within one table.
        map.Add("pvr_lv_household_income".ToUpper(), "HouseholdIncome")
        map.Add("pvr_lv_household_size".ToUpper(), "HouseholdSize")
        map.Add("pvr_lv_date".ToUpper(), "AssessmentDate")

        Return New PropertyFieldMap("exp_poverty_level_assessment", map)
    End Function

    Private Function buildDrugPaymentMap() As PropertyFieldMap
        Dim map As New Dictionary(Of String, String)

        map.Add("drg_py_pk".ToUpper(), "PK")
        map.Add("drg_py_cln_fk".ToUpper(), "ClientFK")
        map.Add("drg_py_ndc".ToUpper(), "NDC")
        map.Add("drg_py_date".ToUpper(), "DrugPaymentDate")
        ' "Quantity" is reused from the service map; again only per-table uniqueness matters.
        map.Add("drg_py_quantity".ToUpper(), "Quantity")
        map.Add("drg_py_total".ToUpper(), "Total")
        map.Add("drg_py_dispenser_code".ToUpper(), "DispenserCode")
        map.Add("drg_py_dispenser_label".ToUpper(), "DispenserLabel")
        map.Add("drg_py_insurance_code".ToUpper(), "InsuranceCode")
        map.Add("drg_py_insurance_label".ToUpper(), "InsuranceLabel")
        map.Add("drg_py_funding_code".ToUpper(), "FundingCode")
        map.Add("drg_py_funding_label".ToUpper(), "FundingLabel")
        map.Add("drg_py_comments".ToUpper(), "Comments")
        map.Add("drg_py_dispense_fee".ToUpper(), "DispenseFee")
        map.Add("drg_py_duration".ToUpper(), "Duration")

        Return New PropertyFieldMap("exp_drug_payment", map)
    End Function

    Private Function buildAdapEnrollmentMap() As PropertyFieldMap
        Dim map As New Dictionary(Of String, String)

        map.Add("adp_en_hs_pk".ToUpper(), "PK")
        map.Add("adp_en_hs_cln_fk".ToUpper(), "ClientFK")
        map.Add("adp_en_hs_date".ToUpper(), "EnrollmentDate")
        map.Add("adp_en_hs_status_code".ToUpper(), "StatusCode")
        map.Add("adp_en_hs_status_label".ToUpper(), "StatusLabel")
        map.Add("adp_en_hs_disenroll_code".ToUpper(), "DisenrollCode")
        map.Add("adp_en_hs_disenroll_label".ToUpper(), "DisenrollLabel")
        map.Add("adp_en_hs_other_disenroll_code".ToUpper(), "OtherDisenrollCode")
        map.Add("adp_en_hs_other_disenroll_label".ToUpper(), "OtherDisenrollLabel")


        Return New PropertyFieldMap("exp_adap_enrollment_history", map)
    End Function
#End Region

    ''' <summary>
    ''' Holds one table's field-to-property mapping in both directions, with the table name kept in
    ''' uppercase for matching.
    ''' </summary>
    Public Class PropertyFieldMap
        ''' <summary>
        ''' Keyed by uppercased column name, as getPropertyName uppercases before lookup. This is
        ''' the caller's dictionary object itself, not a copy.
        ''' </summary>
        Dim mFieldToPropertyMap As Dictionary(Of String, String)
        ''' <summary>
        ''' Keyed by property name exactly as written. getFieldName does not change case, so
        ''' getFieldName("PK") works while getFieldName("pk") returns "".
        ''' </summary>
        Dim mPropertyToFieldMap As Dictionary(Of String, String)
        Dim mTableName As String

        Public Sub New(ByVal pTableName As String, ByVal pFieldToPropertyMap As Dictionary(Of String, String))
            ' A Nothing table name throws NullReferenceException here.
            mTableName = pTableName.ToUpper
            mFieldToPropertyMap = pFieldToPropertyMap
            ' The reverse map is built once here. Entries added later to the caller's dictionary
            ' would reach the forward map, since it is the same object, but not the reverse map.
            mPropertyToFieldMap = reverseEngineerMap(pFieldToPropertyMap)
        End Sub

        ''' <summary>
        ''' Builds the property-to-field dictionary by swapping each key and value; a Nothing input
        ''' produces an empty reverse map without error.
        ''' </summary>
        Private Function reverseEngineerMap(ByVal map As Dictionary(Of String, String)) As Dictionary(Of String, String)
            Dim reverseMap As Dictionary(Of String, String) = New Dictionary(Of String, String)
            If Not (IsNothing(map)) Then
                For Each fieldName In map.Keys
                    ' Or evaluates both sides, and VB string comparison treats Nothing as equal to
                    ' "", so both a blank key and a Nothing or empty value throw.
                    If fieldName = "" Or map(fieldName) = "" Then
                        Throw New Exception("Neither field names nor properties can be blank.")
                    End If
                    ' Dictionary.Add throws ArgumentException when a second field maps to a
                    ' property already added. Property names must therefore be unique within a
                    ' table, even though several tables reuse "PK" and "ClientFK".
                    reverseMap.Add(map(fieldName), fieldName)
                Next
            End If
            Return reverseMap
        End Function

        Public Function getFieldName(ByVal propertyName As String) As String
            ' The case-sensitive check avoids the KeyNotFoundException that indexing would raise;
            ' a miss returns "".
            If mPropertyToFieldMap.ContainsKey(propertyName) Then
                Return mPropertyToFieldMap.Item(propertyName)
            Else
                Return ""
            End If
        End Function

        ''' <summary>
        ''' Uppercasing the argument makes lookups case-insensitive against the uppercase keys.
        ''' "cln_dob", "CLN_DOB" and "Cln_Dob" all return "DOB", while an unmapped column returns
        ''' "".
        ''' </summary>
        Public Function getPropertyName(ByVal fieldName As String) As String
            If mFieldToPropertyMap.ContainsKey(fieldName.ToUpper) Then
                Return mFieldToPropertyMap.Item(fieldName.ToUpper)
            Else
                Return ""
            End If
        End Function

        ''' <summary>
        ''' Always the uppercased name set in the constructor, which is what PropertyName compares
        ''' against.
        ''' </summary>
        Public ReadOnly Property tableName() As String
            Get
                Return mTableName
            End Get
        End Property
    End Class
End Class
