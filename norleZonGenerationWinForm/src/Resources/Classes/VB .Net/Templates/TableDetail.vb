        ' Table detail: not used by the generated classes.
