/*
 * Orders log severities from Debug through Fatal; Info and Error appear in the code.
 */
namespace ObmeZo.Logger
{
  public enum LogLevel { Debug, Data, Info, Warning, Error, Fatal }
}
