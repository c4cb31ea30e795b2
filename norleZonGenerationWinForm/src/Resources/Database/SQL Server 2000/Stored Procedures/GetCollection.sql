if exists (select * from dbo.sysobjects where id = object_id(N'[dbo].[{0}]') and OBJECTPROPERTY(id, N'IsProcedure') = 1)
	drop procedure [dbo].[{0}]
GO

CREATE PROCEDURE [dbo].[{0}]
{1}
AS
	SELECT {10} FROM [{2}]
	INNER JOIN [{3}] ON {4} = {5}
	WHERE {6} = {7}
GO
