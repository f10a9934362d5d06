Namespace Cylaza.Mediware.CAS.Core

    ''' <summary>
    ''' Carries one form entry between the page and EMRIPDynamicPageGenerationBLL. IcnSlno "0" marks
    ''' a new entry, and an empty IcnSlno lets the newest saved entry be read. SaveEntry writes the
    ''' stored IcnSlno and OpnKey back into it.
    ''' </summary>
    Public Class EMRIPDynamicPageGenerationDto
        Public Property IpNo As String
        Public Property PtNo As String
        Public Property VisitSlNo As String
        ''' <summary>
        ''' Holds "IP", "OP" or "OR". ContextValues keeps VisitSlNo only when this is not "IP", and
        ''' keeps IpNo only when it is not "OP".
        ''' </summary>
        Public Property OPIP As String
        Public Property DoctorCode As String
        Public Property EdnType As String
        Public Property FormAction As String
        Public Property OpnKey As String
        Public Property IcnSlno As String
        Public Property DFC_SLNO As String
        Public Property CVSlNo As String
        Public Property TransSlNo As String
        Public Property UserCode As String
        Public Property MultiHospitalCode As String
        Public Property CdEntDate As Date
        Public Property sPdCode As String
        Public Property LogSlno As String
        Public Property AdmitDate As String
        ''' <summary>
        ''' The values SaveEntry stores, one emr_entry_data row each. It starts as an empty list
        ''' rather than Nothing, so a save with no values runs its loop zero times.
        ''' </summary>
        Public Property ListOfEntry As New List(Of EMRIPDynamicPageGenerationEntry)
    End Class

    Public Class EMRIPDynamicPageGenerationEntry
        Public Property IccData As String
        Public Property EdnSlno As String
        ''' <summary>
        ''' Stored in control_indx, which orders the values when they are read back; SaveEntry casts
        ''' it to an integer.
        ''' </summary>
        Public Property ControlIndxNo As String
    End Class

    Public Class HospitalSettingsDto
        Public Property FtpImagePath As String
        Public Property FtpUserName As String
        Public Property FtpPassword As String
        Public Property WebImagePath As String
    End Class

    Public Class DoctorSettingsDto
        Public Property LoadPrevDynData As Boolean
    End Class

    ''' <summary>
    ''' Both stay False unless a user_rights row sets them.
    ''' </summary>
    Public Class UserRightsDto
        Public Property Add As Boolean
        Public Property Edit As Boolean
    End Class

    Public Class EMRItemDto
        Public Enum PeriodTypes
            DAY
            WEEKS
            HOUR
            MERIDIEM
            YEAR
        End Enum
    End Class

End Namespace
