Namespace Cylaza.Mediware.CAS.Domain
    ''' <summary>A histopathology result as the entry page saves it, and the outcome of the save.</summary>
    Public Class HistopathologyDTO
        ''' <summary>
        ''' Key of the saved histopathology row. Empty or Nothing makes SaveHistopathologyResult
        ''' insert and then fill this with the new key; otherwise that row is updated.
        ''' </summary>
        Public Property HPC_SLNO As String
        Public Property BmcSlno As String
        ''' <summary>
        ''' Together with BmcSlno, picks the test within the bill whose testresult and
        ''' histopathology rows are saved.
        ''' </summary>
        Public Property BmcCnt As String
        Public Property BillNo As String
        Public Property PdCode As String
        Public Property PdSubCode As String
        Public Property Pt_NO As String
        Public Property BillDate As Date
        Public Property EntryDone As String
        Public Property LT_CODE As String
        Public Property LAB_NO As String
        Public Property HPD_COLLECT As Date
        Public Property HPD_RECVD As Date
        Public Property HPD_REPORTON As Date
        Public Property HPC_SPECIMEN As String
        Public Property HPC_SITETAKEN As String
        Public Property HPC_HISTORY As String
        Public Property HPC_CLINICAL As String
        Public Property HPC_MACROSCOPIC As String
        Public Property HPC_MICROSCOPIC As String
        Public Property HPC_DIAGNOSIS As String
        Public Property HDC_COMMENTDETL As String
        Public Property HPC_ADDENDUM As String
        Public Property HDC_ADDITIONAL As String
        Public Property HDC_COMMENT As String
        Public Property HDC_HOSP As String
        Public Property HPC_DOCTOR As String
        ''' <summary>
        ''' Saved as hpc_fcheckdocode, the code whose doctor name the result query returns as
        ''' fcheckdoctor.
        ''' </summary>
        Public Property DoubleCheckDoCode As String
        Public Property HPC_SPECHECK As String
        Public Property HPC_SITCHECK As String
        Public Property HPC_CLICHECK As String
        Public Property HPC_HISCHECK As String
        Public Property HPC_MACCHECK As String
        Public Property HPC_MICCHECK As String
        Public Property HPC_DIACHECK As String
        Public Property HPC_COMCHECK As String
        Public Property HPC_CLINICALYCORELATED As String
        Public Property HPC_CANCEL As String
        ''' <summary>
        ''' Written to testresult.tsc_entered. This flag and the next two default to 'N' when the
        ''' page sets nothing.
        ''' </summary>
        Public Property TSC_ENTERED As String = "N"
        Public Property HideResult As String = "N"
        ''' <summary>
        ''' Written to tsc_checked. Once 'Y' is saved, a further save of this test returns C instead
        ''' of writing.
        ''' </summary>
        Public Property ProvisionalResult As String = "N"
        ''' <summary>
        ''' Saved as testresult.interepretation, the footer note that the print preview shows.
        ''' </summary>
        Public Property FooterNote As String
        Public Property MultiHospitalCode As String
        Public Property OuCode As String
        Public Property UserCode As String
        ''' <summary>
        ''' T means saved, C means refused because the test is already verified, and F means failed.
        ''' For C, ReturnRemark holds the verified test's name.
        ''' </summary>
        Public Property ReturnStatus As String
        Public Property ReturnRemark As String
    End Class
End Namespace
