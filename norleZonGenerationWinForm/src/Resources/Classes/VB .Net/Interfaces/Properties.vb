        ' Members every business class interface declares.
