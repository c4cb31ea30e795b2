        ' Read-only: no events.
