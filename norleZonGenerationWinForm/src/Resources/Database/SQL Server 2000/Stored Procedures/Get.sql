if exists (select * from dbo.sysobjects where id = object_id(N'[dbo].[{1}]') and OBJECTPROPERTY(id, N'IsProcedure') = 1)
	drop procedure [dbo].[{1}]
GO

CREATE PROCEDURE [dbo].[{1}]
{2}
AS
	SELECT {6} FROM [{0}]
	WHERE {3}
GO
