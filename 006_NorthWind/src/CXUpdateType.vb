' Numeric codes telling the shared update routines whether to insert, update or delete.
Option Strict Off
Option Explicit On

Imports System

Public Enum CXUpdateType
    cxuInsert = 0
    cxuUpdate = 1
    cxuDelete = 2
End Enum
