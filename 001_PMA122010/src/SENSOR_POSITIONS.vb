' Two sensor positions numbered from zero; Option Strict blocks implicit narrowing conversions
' here.
Option Strict On
Friend Enum SENSOR_POSITIONS
    INCIDENT = 0
    REFL_THRU = 1
End Enum
