' The item type of DataGridViewUtils.LoadedRecords.
Friend Class RecordInfo
End Class
