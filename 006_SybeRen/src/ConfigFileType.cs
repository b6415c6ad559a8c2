namespace SybeRen
{
    /// <summary>
    /// Which config file AppConfig loads when given no path (compared with AppConfig.ConfigType): the running
    /// program's own .exe.config, or the web.config of the site handling the current request.
    /// </summary>
    public enum ConfigFileType
    {
        AppConfig,
        WebConfig
    }
}
