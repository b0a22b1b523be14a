' RecordInfo.
Friend Class RecordInfo
End Class
