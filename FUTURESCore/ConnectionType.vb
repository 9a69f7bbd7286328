' Lists the database connection kinds; the implicit values count up from Unknown as 0.
Option Explicit On
Option Strict On

Public Enum ConnectionType
    Unknown
    SqlClient
    SqlCe
    OleDb
    Odbc
    OdpOracle
    VistaDb
    SQLite
End Enum
