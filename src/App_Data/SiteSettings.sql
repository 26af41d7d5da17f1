CREATE TABLE IF NOT EXISTS SiteSettings (
    Sitename NVARCHAR(100),
    Modem_PhoneNum NVARCHAR(100)
);
