        ' Methods every business class interface declares.
