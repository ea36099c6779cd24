''' <summary>
''' Results of ICC.iccGetProfiles as GetNEF reads them: iccFOUND (1) a transform between the
''' image and output profiles, iccNOFIND (0) no transform needed, iccLOCATE (-1) no ICC profile to
''' use (raw data files), so the NEF map is chosen from the settings; iccCACHE (2) a cached preview.
''' </summary>
Friend Enum iccValues
    iccLOCATE = -1
    iccNOFIND = 0
    iccFOUND = 1
    iccCACHE = 2
End Enum
