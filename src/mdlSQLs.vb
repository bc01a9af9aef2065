''' <summary>
''' SQL text with named parameters. One query finds a scanner's next state from an item's current
''' location status; the update writes that state, stamping dates and the scanner as updater.
''' </summary>
Module mdlSQLs
    Public Const GET_NEXTSTATE_FROM_PROD_MONITOR As String = "SELECT nextstate " _
    & "from PM_FSM_RULES " _
    & "WHERE SCANNER_ID=:STATION_NO " _
    & "and CURRENTSTATE = (SELECT location_status FROM PROD_MONITOR WHERE ID_NO=:ID_NO)"

    Public Const UPDATE_PROD_MONITOR As String = "UPDATE PROD_MONITOR SET LOCATION_STATUS = :LOCATION_STATUS, " _
    & "MQ_LINE_START_DATE = SYSDATE, " _
    & "UPDATE_DATE = SYSDATE, " _
    & "UPDATE_BY = :STATION_NO " _
    & "WHERE ID_NO = :ID_NO"

End Module
