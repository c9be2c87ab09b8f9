using System.Windows.Forms;
using System;
using System.Runtime.CompilerServices;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using HtmlAgilityPack;
using DiscUtils.Iso9660;
using DiscUtils.Udf;
using CsvHelper;
namespace OPL_Manager
{
	public partial class OPLM_Main : System.Windows.Forms.Form
	{
		internal virtual ToolStripMenuItem Menu_Settings_CfgDevToggle
		{
			get
			{
				return _Menu_Settings_CfgDevToggle;
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				EventHandler value_EventHandler = Menu_Settings_CfgDevToggle_Click;
				ToolStripMenuItem menuItem = _Menu_Settings_CfgDevToggle;
				if (menuItem != null)
				{
                    menuItem.Click -= value_EventHandler;
				}
				_Menu_Settings_CfgDevToggle = value;
				menuItem = _Menu_Settings_CfgDevToggle;
				if (menuItem != null)
				{
                    menuItem.Click += value_EventHandler;
				}
			}
		}
		
		internal virtual ToolStripMenuItem Menu_LocalHDDOptions
		{
			get
			{
				return _Menu_LocalHDDOptions;
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				_Menu_LocalHDDOptions = value;
			}
		}
		
		internal virtual ToolStripMenuItem Menu_LocalHDDOptions_GetList
		{
			get
			{
				return _Menu_LocalHDDOptions_GetList;
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				EventHandler value_EventHandler = Menu_LocalHDDOptions_GetList_Click;
				ToolStripMenuItem menuItem = _Menu_LocalHDDOptions_GetList;
				if (menuItem != null)
				{
                    menuItem.Click -= value_EventHandler;
				}
				_Menu_LocalHDDOptions_GetList = value;
				menuItem = _Menu_LocalHDDOptions_GetList;
				if (menuItem != null)
				{
                    menuItem.Click += value_EventHandler;
				}
			}
		}
		
		internal virtual ToolStripMenuItem Menu_Settings_UseOldIsoFormat
		{
			get
			{
				return _Menu_Settings_UseOldIsoFormat;
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				EventHandler value_EventHandler = Menu_Settings_UseOldIsoFormat_Click;
				ToolStripMenuItem menuItem = _Menu_Settings_UseOldIsoFormat;
				if (menuItem != null)
				{
                    menuItem.Click -= value_EventHandler;
				}
				_Menu_Settings_UseOldIsoFormat = value;
				menuItem = _Menu_Settings_UseOldIsoFormat;
				if (menuItem != null)
				{
                    menuItem.Click += value_EventHandler;
				}
			}
		}
		
		internal virtual ToolStripMenuItem Menu_Tools_OplSimulator
		{
			get
			{
				return _Menu_Tools_OplSimulator;
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				EventHandler value_EventHandler = Menu_Tools_GameGallery_Click;
				ToolStripMenuItem menuItem = _Menu_Tools_OplSimulator;
				if (menuItem != null)
				{
                    menuItem.Click -= value_EventHandler;
				}
				_Menu_Tools_OplSimulator = value;
				menuItem = _Menu_Tools_OplSimulator;
				if (menuItem != null)
				{
                    menuItem.Click += value_EventHandler;
				}
			}
		}
		
		internal virtual ColumnHeader Col_Type
		{
			get
			{
				return _Col_Type;
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				_Col_Type = value;
			}
		}
		
		internal virtual GroupBox GroupBox1
		{
			get
			{
				return _GroupBox1;
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				_GroupBox1 = value;
			}
		}
		
		internal virtual CheckBox CB_Filter_APPS
		{
			get
			{
				return _CB_Filter_APPS;
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				_CB_Filter_APPS = value;
			}
		}
		
		internal virtual CheckBox CB_Filter_POPS
		{
			get
			{
				return _CB_Filter_POPS;
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				_CB_Filter_POPS = value;
			}
		}
		
		internal virtual CheckBox CB_Filter_PS2
		{
			get
			{
				return _CB_Filter_PS2;
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				_CB_Filter_PS2 = value;
			}
		}
		
		internal virtual ToolStripMenuItem Menu_Tools_APPInstaller
		{
			get
			{
				return _Menu_Tools_APPInstaller;
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				EventHandler value_EventHandler = APPInstallerToolStripMenuItem_Click;
				ToolStripMenuItem menuItem = _Menu_Tools_APPInstaller;
				if (menuItem != null)
				{
                    menuItem.Click -= value_EventHandler;
				}
				_Menu_Tools_APPInstaller = value;
				menuItem = _Menu_Tools_APPInstaller;
				if (menuItem != null)
				{
                    menuItem.Click += value_EventHandler;
				}
			}
		}

        internal virtual ToolStripMenuItem Menu_Tools_ConvertISONaming
        {
            get
            {
                return _Menu_Tools_ConvertISONaming;
            }
            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                EventHandler value_EventHandler = Menu_Tools_ConvertISONaming_Click;
                ToolStripMenuItem menuItem = _Menu_Tools_ConvertISONaming;
                if (menuItem != null)
                {
                    menuItem.Click -= value_EventHandler;
                }
                _Menu_Tools_ConvertISONaming = value;
                menuItem = _Menu_Tools_ConvertISONaming;
                if (menuItem != null)
                {
                    menuItem.Click += value_EventHandler;
                }
            }
        }
		
		internal virtual ToolStripMenuItem Menu_Help_Facebook
		{
			get
			{
				return _Menu_Help_Facebook;
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				EventHandler value_EventHandler = Menu_Help_Facebook_Click;
				ToolStripMenuItem menuItem = _Menu_Help_Facebook;
				if (menuItem != null)
				{
                    menuItem.Click -= value_EventHandler;
				}
				_Menu_Help_Facebook = value;
				menuItem = _Menu_Help_Facebook;
				if (menuItem != null)
				{
                    menuItem.Click += value_EventHandler;
				}
			}
		}
		
		internal virtual ToolStripMenuItem Menu_Help_Homepage
		{
			get
			{
				return _Menu_Help_Homepage;
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				EventHandler value_EventHandler = Menu_Help_HomePage_Click;
				ToolStripMenuItem menuItem = _Menu_Help_Homepage;
				if (menuItem != null)
				{
                    menuItem.Click -= value_EventHandler;
				}
				_Menu_Help_Homepage = value;
				menuItem = _Menu_Help_Homepage;
				if (menuItem != null)
				{
                    menuItem.Click += value_EventHandler;
				}
			}
		}
		
		internal virtual Button BadISO_BatchRenameISO
		{
			get
			{
				return _BadISO_BatchRenameISO;
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				EventHandler value_EventHandler = BadISO_BatchRename_Click;
				Button button = _BadISO_BatchRenameISO;
				if (button != null)
				{
                    button.Click -= value_EventHandler;
				}
				_BadISO_BatchRenameISO = value;
				button = _BadISO_BatchRenameISO;
				if (button != null)
				{
                    button.Click += value_EventHandler;
				}
			}
		}
		
		internal virtual ColumnHeader ColumnHeader5
		{
			get
			{
				return _ColumnHeader5;
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				_ColumnHeader5 = value;
			}
		}
		
		internal virtual Button BadISO_BatchRenameVCD
		{
			get
			{
				return _BadISO_BatchRenameVCD;
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				EventHandler value_EventHandler = BadISO_BatchRenameVCD_Click;
				Button button = _BadISO_BatchRenameVCD;
				if (button != null)
				{
                    button.Click -= value_EventHandler;
				}
				_BadISO_BatchRenameVCD = value;
				button = _BadISO_BatchRenameVCD;
				if (button != null)
				{
                    button.Click += value_EventHandler;
				}
			}
		}
		
		internal virtual Label GlobalStats_PS2
		{
			get
			{
				return _GlobalStats_PS2;
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				_GlobalStats_PS2 = value;
			}
		}
		
		internal virtual Label GlobalStats_PS2_Count
		{
			get
			{
				return _GlobalStats_PS2_Count;
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				_GlobalStats_PS2_Count = value;
			}
		}
		
		internal virtual Label GlobalStats_PS2_Size
		{
			get
			{
				return _GlobalStats_PS2_Size;
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				_GlobalStats_PS2_Size = value;
			}
		}
		
		internal virtual Label GlobalStats_PS1
		{
			get
			{
				return _GlobalStats_PS1;
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				_GlobalStats_PS1 = value;
			}
		}
		
		internal virtual Label GlobalStats_APPS
		{
			get
			{
				return _GlobalStats_APPS;
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				_GlobalStats_APPS = value;
			}
		}
		
		internal virtual Label GlobalStats_PS1_Count
		{
			get
			{
				return _GlobalStats_PS1_Count;
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				_GlobalStats_PS1_Count = value;
			}
		}
		
		internal virtual Label GlobalStats_PS1_Size
		{
			get
			{
				return _GlobalStats_PS1_Size;
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				_GlobalStats_PS1_Size = value;
			}
		}
		
		internal virtual Label GlobalStats_APP_Count
		{
			get
			{
				return _GlobalStats_APP_Count;
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				_GlobalStats_APP_Count = value;
			}
		}
		
		internal virtual Label GlobalStats_APP_Size
		{
			get
			{
				return _GlobalStats_APP_Size;
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				_GlobalStats_APP_Size = value;
			}
		}
		
		internal virtual ColumnHeader ColumnHeader6
		{
			get
			{
				return _ColumnHeader6;
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				_ColumnHeader6 = value;
			}
		}
		
		internal virtual GroupBox GroupBox2
		{
			get
			{
				return _GroupBox2;
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				_GroupBox2 = value;
			}
		}
		
		internal virtual Label BadISO_errorMsg
		{
			get
			{
				return _BadISO_errorMsg;
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				_BadISO_errorMsg = value;
			}
		}
	}
}
