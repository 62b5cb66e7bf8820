// Stand-in for the connection library's Biaxial.dll: the program copies it at start-up and calls nothing in it.
