/*
 * Names three flush modes: AutoClose, AutoFlush and Manual.
 */
namespace ObmeZo.Logger
{
    public enum FlushType { AutoClose, AutoFlush, Manual }
}
