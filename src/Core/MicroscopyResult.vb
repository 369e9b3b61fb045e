Namespace Cylaza.Mediware.CAS.Core

    ''' <summary>A serology or microscopy result entry, as saved, and the answer to its save.</summary>
    Public Class MicroscopyResult
        Public Property Mode As String
        Public Property Slno As String
        Public Property BillNo As String
        Public Property BmcCnt As String
        Public Property PdCode As String
        Public Property LabNo As String
        Public Property ReceivedDate As Date
        Public Property ClinicalReceivedDate As Date
        Public Property ProvisionalReceivedDate As Date
        Public Property SpecimenCode As String
        Public Property Site As String
        Public Property ClinicalData As String
        Public Property ProvisionalDiagnosis As String
        Public Property PreliminaryReport As String
        Public Property FinalReport As String
        Public Property Opinion As String
        Public Property EntryDone As String
        Public Property HideResult As String
        Public Property ProvisionalResult As String
        Public Property MultiHospitalCode As String
        Public Property UserCode As String
        Public Property OuCode As String
        Public Property ListOfAntibiotics As New List(Of Antibiotics)
        ''' <summary>"T" saved, "C" already verified (the test's name in ReturnRemark), else failed.</summary>
        Public Property ReturnStatus As String
        Public Property ReturnRemark As String
    End Class

    ''' <summary>One antibiotic of an entry; Saved when it is in the database, Removed when deleted.</summary>
    Public Class Antibiotics
        Public Property AntibioticCode As String
        Public Property Doze As String
        Public Property Duration As String
        Public Property Saved As Boolean
        Public Property Removed As Boolean
    End Class

End Namespace
