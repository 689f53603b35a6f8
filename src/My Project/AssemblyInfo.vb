' log4net reads log4net.config beside the exe when the first logger is made.
<Assembly: log4net.Config.XmlConfigurator(ConfigFile:="log4net.config")>
