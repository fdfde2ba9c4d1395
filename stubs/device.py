#!/usr/bin/python3
"""Stand-in for the metering devices (LAN-Gateway, Lan Server 2009/2010): a plain FTP server,
Debian's python3-pyftpdlib, on 127.0.0.1 port 21 over FOLDER.

usage: /usr/bin/python3 device.py FOLDER USER PASSWORD ROOT_PASSWORD

The device login USER/PASSWORD (as in LansCfg.xml) has its home in FOLDER/mnt/mmc, where the CSV
files lie; the login "root" has its home in FOLDER, so /mnt/mmc/<name> is the device's file.
"""
import os
import sys

from pyftpdlib.authorizers import DummyAuthorizer
from pyftpdlib.handlers import FTPHandler
from pyftpdlib.servers import FTPServer

folder, user, password, root_password = sys.argv[1:5]
files = os.path.join(folder, "mnt", "mmc")
os.makedirs(files, exist_ok=True)
authorizer = DummyAuthorizer()
authorizer.add_user(user, password, files, perm="elrdw")
authorizer.add_user("root", root_password, folder, perm="elrdw")
FTPHandler.authorizer = authorizer
FTPServer(("127.0.0.1", 21), FTPHandler).serve_forever()
