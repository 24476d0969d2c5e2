namespace CommStudio.Connections { public class Connection { } }
