// Stand-in for the Windows scripting runtime's file-system object, which the add-in creates
// (Connect.archiveProjectCommand_Click) and does not call.
namespace Scripting
{
    public class FileSystemObject { }
}
