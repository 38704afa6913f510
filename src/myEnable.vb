''' <summary>
''' Groups enumerations, nested in a class with no other members, that name states of a numbered
''' multi-step workflow. stepNinitialize, stepNincomplete and stepNcomplete list the steps and
''' sub-steps, split into HUMAN and ECO variants and DET and MC forms, that can be initialized,
''' marked incomplete for a stated reason, or completed. The remaining enums name the choices for
''' steps 4b and 5. Each begins with NONE, which as the first member has value 0 and is the default
''' of an unset variable.
''' </summary>
Public Class myEnable
    Public Enum stepNinitialize
        STEP3B
        STEP3C
        STEP4A_HUMAN
        STEP4A_ECO
        STEP4B_DET_HUMAN
        STEP4B_MC_HUMAN
        STEP4B_ECO
        STEP4C_HUMAN
        STEP4C_ECO
        STEP4D
        STEP6_ENABLED
    End Enum
    Public Enum stepNincomplete
        STEP1_CHEMS_CHANGED
        STEP1_CHEMS_CHANGED_AND_NOT_SUBSET
        STEP2_EXPOSURE_MEDIA_CHANGE
        STEP2_MODELS_CHOSEN_CHANGED
        STEP3A
        STEP3B
        STEP3C_DATA_CHANGED
        STEP3C_NORUN
        STEP3_DC
        STEP4A_HUMAN
        STEP4A_ECO
        STEP4B_DET_HUMAN_FAILED_TEST
        STEP4B_MC_HUMAN_FAILED_TEST
        STEP4B_DET_MC_HUMAN_CHANGED_ANALYSIS
        STEP4B_ECO
        STEP4C_HUMAN
        STEP4C_ECO
        STEP4D
        STEP5_RISK_TARGETS_CHANGED
        STEP5_RUN_TYPE_CHANGED
    End Enum

    Public Enum stepNcomplete
        STEP3B
        STEP3C
        STEP3_DC
        STEP4A_HUMAN
        STEP4A_ECO
        STEP4B_DET_HUMAN
        STEP4B_MC_HUMAN
        STEP4B_ECO
        STEP4C_HUMAN
        STEP4C_ECO
        STEP4D
        STEP6_ENABLED
    End Enum
    Public Enum Step5RiskRadioBChoices
        NONE
        RISK
        CLEANUPLEVELS
    End Enum
    Public Enum Step5CalcTypeChoices
        NONE
        RISK
        CLEANUPLEVELS_INDIVIDUAL
        CLEANUPLEVELS_CUMULATIVE
    End Enum
    Public Enum Step5CleanupRadioBChoices
        NONE
        INDIVIDUAL
        CUMULATIVE
    End Enum
    Public Enum Step4bHumanDeterministicRadioBChoices
        NONE
        DETERMINISTIC
        MONTECARLO
    End Enum

End Class
