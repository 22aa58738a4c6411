CREATE TABLE [Users] (
	[UserID] INTEGER PRIMARY KEY,
	[Username] NVARCHAR(50) NOT NULL,
	[Password] NVARCHAR(50) NOT NULL,
	[FullName] NVARCHAR(50),
	[JobTitle] NVARCHAR(50),
	[Email] NVARCHAR(50),
	[Mobile] NVARCHAR(50)
);
INSERT INTO [Users] ([UserID], [Username], [Password], [FullName], [JobTitle], [Email], [Mobile]) VALUES
(1, 'alice', 'alice123', 'Alice Brown', 'Travel Officer', 'alice@example.com', '0400 000 001'),
(2, 'bob', 'bob123', 'Bob Green', 'Accountant', 'bob@example.com', '0400 000 002'),
(3, 'carol', 'carol123', 'Carol White', 'Manager', 'carol@example.com', '0400 000 003');
