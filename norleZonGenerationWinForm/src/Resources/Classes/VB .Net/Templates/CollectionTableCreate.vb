            ' {0} are linked to this row through {1} and {7}.
