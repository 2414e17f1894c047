/*
 * Binds the shared module singleton to this type: the static constructor registers the type and
 * creates the mutex before GetInstance can run.
 */
namespace Dalrivex.GraphicsMill	
{
	internal class RedEyeRemovalLibraryModule : LibraryModuleAbstract
	{
		public RedEyeRemovalLibraryModule()
		{
		}

		static RedEyeRemovalLibraryModule()
		{
			s_pTypeToInstantiate = typeof(RedEyeRemovalLibraryModule);
			Initialize();
		}

		public static object GetInstance()
		{
			return GetInstanceInternal();
		}

		
		~RedEyeRemovalLibraryModule()
		{
		}
	}
}
