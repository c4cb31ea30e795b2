if exists (select * from dbo.sysobjects where id = object_id(N'[dbo].[{1}]') and OBJECTPROPERTY(id, N'IsProcedure') = 1)
	drop procedure [dbo].[{1}]
GO

CREATE PROCEDURE [dbo].[{1}]
{2}
AS
	UPDATE [{0}] SET {3}
	WHERE {4}

	SELECT * FROM [{0}] WHERE {6}
GO
