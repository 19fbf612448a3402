''' <summary>
''' Four enumerations give fixed integer codes for travel mode, unit system, overall request status
''' and per-element status. Request status OK is 0, but element OK is 1.
''' </summary>
Public Enum DistanceMatrix_TravelMode
    DRIVING = 0
    WALKING = 1
    BICYCLING = 2
End Enum

Public Enum DistanceMatrix_UnitSystem
    METRIC = 0
    IMPERIAL = 1
End Enum

Public Enum DistanceMatrixStatus
    OK = 0
    INVALID_REQUEST = 1
    MAX_ELEMENTS_EXCEEDED = 2
    MAX_DIMENSIONS_EXCEEDED = 3
    OVER_QUERY_LIMIT = 4
    REQUEST_DENIED = 5
    UNKNOWN_ERROR = 6
End Enum

Public Enum DistanceMatrixElement
    NOT_FOUND = 0
    OK = 1
    ZERO_RESULTS = 2
End Enum
